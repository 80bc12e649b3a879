Imports System.IO
Imports System.Reflection

' Drives Form1 as a user does: the form is shown (its Load reads COL.DAT and gazou.dat from the
' working directory), then its controls get the events a click raises.
Public Class Form1Tests
    Implements IDisposable

    Private ReadOnly form As New Form1()

    Public Sub New()
        ' Relative paths such as COL.DAT, gazou.dat and the images folder resolve against the test
        ' output folder, so this must run before Show, which raises Load and reads those files.
        Directory.SetCurrentDirectory(AppDomain.CurrentDomain.BaseDirectory)
        form.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Dispose()
    End Sub

    Private Function Ctl(name As String) As Control
        ' The lookup is by control name and searches only the form's own Controls collection, not
        ' controls nested inside other containers.
        Return form.Controls(name)
    End Function

    ' The swatches are named Button0 to Button49, and three of those names are taken by buttons.
    Private Function Swatch(i As Integer) As Label
        ' The index counts only the labels, in the order the Controls collection holds them, so
        ' this relies on the swatch labels being in that collection in swatch order.
        Return form.Controls.OfType(Of Label)()(i)
    End Function

    Private Sub Raise(c As Control, onEvent As String, args As EventArgs)
        ' Calls a protected On* method of Control by reflection, so the form's handlers run as
        ' they would for a real click; the name must identify a single method.
        GetType(Control).GetMethod(onEvent, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(c, {args})
    End Sub

    <Fact>
    Public Sub StartShowsSwatchesFromColDatAndPicturesFromGazouDat()
        Dim cols = File.ReadAllLines("COL.DAT")
        Assert.Equal(50, cols.Length)
        For i = 0 To 49
            Dim rgb = cols(i).Split(","c)
            Dim label = Swatch(i)
            ' Colours are compared through ToArgb because Color equality also compares names. For
            ' i = 27, the expected location is x = 2 * 30 + 150 = 210 and y = 1 * 31 = 31.
            Assert.Equal(Color.FromArgb(rgb(0), rgb(1), rgb(2)).ToArgb(), label.BackColor.ToArgb())
            Assert.Equal(New Point((i Mod 25) * 30 + 150, (i \ 25) * 31), label.Location)
        Next
        Dim labels = File.ReadAllLines("gazou.dat").Select(Function(l) l.Split(","c)(0))
        Assert.Equal(labels, CType(Ctl("ListBox1"), ListBox).Items.Cast(Of String)())
        Assert.Equal(New Size(1100, 700), form.Size)
        Assert.False(Ctl("Button1").Enabled)
        Assert.Equal({"えをえらぶ", "いんさつする", "お わ る"}, {Ctl("Button1").Text, Ctl("Button2").Text, Ctl("Button3").Text})
    End Sub

    <Fact>
    Public Sub ChoosingAPictureLoadsItUnscaled()
        Dim list = CType(Ctl("ListBox1"), ListBox)
        Dim box = CType(Ctl("PictureBox1"), PictureBox)
        For i = 0 To list.Items.Count - 1
            list.SelectedIndex = i
            ' The second field of each gazou.dat line is the image's file name; the first is the
            ' caption shown in the list.
            Dim name = File.ReadAllLines("gazou.dat")(i).Split(","c)(1)
            ' The Using block releases the file once its size is read.
            Using shipped = Image.FromFile(Path.Combine("images", name))
                Assert.Equal(shipped.Size, box.Image.Size)
            End Using
            Assert.Equal(PictureBoxSizeMode.Normal, box.SizeMode)
        Next
    End Sub

    <Fact>
    Public Sub ChoosingASwatchMarksItAndUnmarksTheOneBefore()
        Raise(Swatch(3), "OnClick", EventArgs.Empty)
        Assert.Equal(BorderStyle.Fixed3D, Swatch(3).BorderStyle)
        Raise(Swatch(30), "OnClick", EventArgs.Empty)
        Assert.Equal(BorderStyle.FixedSingle, Swatch(3).BorderStyle)
        Assert.Equal(BorderStyle.Fixed3D, Swatch(30).BorderStyle)
    End Sub

    <Fact>
    Public Sub ClickInsideAnOutlinedAreaFillsJustThatAreaOnceASwatchIsChosen()
        Dim box = CType(Ctl("PictureBox1"), PictureBox)
        CType(Ctl("ListBox1"), ListBox).SelectedIndex = 1
        Dim picture = box.Image
        Dim clickAt As New MouseEventArgs(MouseButtons.Left, 1, 100, 300, 0)
        Raise(box, "OnMouseDown", clickAt)
        ' With no swatch chosen yet, the click must leave the very same Image object in place.
        Assert.Same(picture, box.Image)

        Raise(Swatch(7), "OnClick", EventArgs.Empty)
        Raise(box, "OnMouseDown", clickAt)
        Dim filled = CType(box.Image, Bitmap)
        Assert.Equal(Swatch(7).BackColor.ToArgb(), filled.GetPixel(100, 300).ToArgb())
        ' (310, 190) lies in the same area as the click point and takes the colour, while (200,
        ' 120) must stay white.
        Assert.Equal(Swatch(7).BackColor.ToArgb(), filled.GetPixel(310, 190).ToArgb())
        Assert.Equal(Color.White.ToArgb(), filled.GetPixel(200, 120).ToArgb())
    End Sub

    Private Function PrintedPage() As Bitmap
        Dim document = CType(GetType(Form1).GetProperty("PrintDocument1", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(form), Printing.PrintDocument)
        ' PreviewPrintController renders each printed page to an image instead of sending it to a
        ' printer.
        Dim preview As New Printing.PreviewPrintController()
        document.PrintController = preview
        CType(Ctl("Button2"), Button).PerformClick()
        ' Assert.Single also fails if printing produced more than one page.
        Return CType(Assert.Single(preview.GetPreviewPageInfo()).Image, Bitmap)
    End Function

    <Fact>
    Public Sub WithNoPictureAClickFillsNothingAndPrintGivesABlankPage()
        Dim box = CType(Ctl("PictureBox1"), PictureBox)
        Raise(Swatch(7), "OnClick", EventArgs.Empty)
        Raise(box, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 100, 300, 0))
        Assert.Null(box.Image)
        Dim page = PrintedPage()
        ' Sampling every seventh pixel in each direction keeps the check fast while still covering
        ' the whole page.
        For x = 0 To page.Width - 1 Step 7
            For y = 0 To page.Height - 1 Step 7
                Assert.Equal(Color.White.ToArgb(), page.GetPixel(x, y).ToArgb())
            Next
        Next
    End Sub

    <Fact>
    Public Sub PrintDrawsThePictureOnOnePageAt85PercentOfTheBox()
        CType(Ctl("ListBox1"), ListBox).SelectedIndex = 1
        Dim page = PrintedPage()
        ' The house's left wall, at x = 80 of 400 in the picture, drawn 765 wide from x = 20.
        Dim wallX = CInt(20 + 80 * 765 / 400)
        ' 80 * 765 / 400 = 153, so the wall is expected at x = 173 on the page.
        Assert.Equal(Color.Black.ToArgb(), page.GetPixel(wallX, 300).ToArgb())
    End Sub
End Class
