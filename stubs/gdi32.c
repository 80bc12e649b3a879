/* A small replacement for Windows' gdi32.dll, for Mono on Linux: only the seven calls that
 * Form1.PaintingOut2 makes. A DC is a memory DC holding the brush and the bitmap selected into it.
 * Under Mono a bitmap handle from Bitmap.GetHbitmap is a libgdiplus bitmap, read and written here
 * through libgdiplus's flat API. Colours are COLORREFs, 0x00BBGGRR. Mono is pointed at this
 * library by the dllmap in src/App.config. */
#include <stdint.h>
#include <stdlib.h>

typedef struct { uint32_t colour; } Brush;
typedef struct { Brush *brush; void *bitmap; } Dc;
typedef struct Node { void *object; struct Node *next; } Node;

int GdipBitmapGetPixel(void *bitmap, int x, int y, uint32_t *argb);
int GdipBitmapSetPixel(void *bitmap, int x, int y, uint32_t argb);
int GdipGetImageWidth(void *image, unsigned *width);
int GdipGetImageHeight(void *image, unsigned *height);
int GdipDisposeImage(void *image);

/* The brushes made here; any other object handed in is a bitmap. */
static Node *brushes;

static int is_brush(void *object)
{
    for (Node *n = brushes; n; n = n->next)
        if (n->object == object) return 1;
    return 0;
}

static uint32_t argb_to_colorref(uint32_t argb)
{
    return ((argb & 0xFF) << 16) | (argb & 0xFF00) | ((argb >> 16) & 0xFF);
}

void *CreateCompatibleDC(void *hdc)
{
    return calloc(1, sizeof(Dc));
}

void *CreateSolidBrush(uint32_t colour)
{
    Brush *brush = malloc(sizeof(Brush));
    Node *n = malloc(sizeof(Node));
    brush->colour = colour;
    n->object = brush;
    n->next = brushes;
    brushes = n;
    return brush;
}

/* Returns the object of the same kind that was selected before. */
void *SelectObject(Dc *dc, void *object)
{
    void *old;
    if (!object) return NULL;
    if (is_brush(object)) {
        old = dc->brush;
        dc->brush = object;
    } else {
        old = dc->bitmap;
        dc->bitmap = object;
    }
    return old;
}

uint32_t GetPixel(Dc *dc, int x, int y)
{
    uint32_t argb;
    if (!dc->bitmap || GdipBitmapGetPixel(dc->bitmap, x, y, &argb) != 0) return 0xFFFFFFFF;
    return argb_to_colorref(argb);
}

/* Fill type 0 (border fill): paints every pixel reachable from (x, y), 4-connected, that is not
 * of the border colour, with the selected brush's colour. */
int ExtFloodFill(Dc *dc, int x, int y, uint32_t border, unsigned type)
{
    unsigned w, h;
    uint32_t argb;
    if (!dc->bitmap || !dc->brush) return 0;
    GdipGetImageWidth(dc->bitmap, &w);
    GdipGetImageHeight(dc->bitmap, &h);
    if (x < 0 || y < 0 || x >= (int)w || y >= (int)h) return 0;
    GdipBitmapGetPixel(dc->bitmap, x, y, &argb);
    if (argb_to_colorref(argb) == (border & 0xFFFFFF)) return 0;

    uint32_t c = dc->brush->colour;
    uint32_t fill = 0xFF000000 | ((c & 0xFF) << 16) | (c & 0xFF00) | ((c >> 16) & 0xFF);
    char *seen = calloc((size_t)w * h, 1);
    int *stack = malloc(sizeof(int) * (size_t)w * h);
    int top = 0;
    stack[top++] = y * w + x;
    seen[y * w + x] = 1;
    while (top) {
        int p = stack[--top], px = p % w, py = p / w;
        GdipBitmapSetPixel(dc->bitmap, px, py, fill);
        int next[4][2] = { { px - 1, py }, { px + 1, py }, { px, py - 1 }, { px, py + 1 } };
        for (int i = 0; i < 4; i++) {
            int nx = next[i][0], ny = next[i][1];
            if (nx < 0 || ny < 0 || nx >= (int)w || ny >= (int)h || seen[ny * w + nx]) continue;
            seen[ny * w + nx] = 1;
            GdipBitmapGetPixel(dc->bitmap, nx, ny, &argb);
            if (argb_to_colorref(argb) != (border & 0xFFFFFF)) stack[top++] = ny * w + nx;
        }
    }
    free(stack);
    free(seen);
    return 1;
}

void *DeleteObject(void *object)
{
    for (Node **n = &brushes; *n; n = &(*n)->next)
        if ((*n)->object == object) {
            Node *gone = *n;
            *n = gone->next;
            free(gone);
            free(object);
            return (void *)1;
        }
    return (void *)(intptr_t)(object && GdipDisposeImage(object) == 0);
}

int DeleteDC(Dc *dc)
{
    free(dc);
    return 1;
}
