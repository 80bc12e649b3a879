' Runs a coloring-picture window. A palette of 50 color swatches comes from COL.DAT, and the
' picture list comes from gazou.dat into the list box. Picking a list entry loads that picture,
' and clicking a swatch sets the fill color. A mouse press on the picture then flood-fills the
' region under the cursor through GDI calls. frgPset and col1 link swatch clicks to painting, so
' nothing is filled until a swatch is chosen.
Imports System.IO
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices

Public Class Form1
    Private no As Integer
    Private iro0 As Integer
    ''' <summary>
    ''' Palette rows of red, green and blue text. They are converted to numbers where Color.FromArgb
    ''' is called, and rows 0 to 49 back the swatches.
    ''' </summary>
    Private iroban(50, 2) As String
    Private iroban2(50) As String
    ''' <summary>
    ''' Swatch currently drawn as selected. Any value of 50 or more means none yet, and Form1_Load
    ''' starts it at 100.
    ''' </summary>
    Private beforeIndex As Integer
    Private col1 As Color
    ''' <summary>
    ''' Column 0 is the name shown in the list box, and column 1 is the file name under the images
    ''' folder.
    ''' </summary>
    Private gazou(15, 1) As String

    Private frgPset As Boolean

    <DllImport("gdi32.dll", CHARSET:=CharSet.Auto)>
    Private Shared Function CreateCompatibleDC(hdc As IntPtr) As IntPtr
    End Function

    <DllImport("gdi32.dll", CHARSET:=CharSet.Auto)>
    Private Shared Function CreateSolidBrush(crColor As Integer) As IntPtr
    End Function

    <DllImport("gdi32.dll", CHARSET:=CharSet.Auto)>
    Private Shared Function SelectObject(hDC As IntPtr, hObject As IntPtr) As IntPtr
    End Function

    <DllImport("gdi32.dll", CHARSET:=CharSet.Auto)>
    Private Shared Function GetPixel(hdc As IntPtr, x As Integer, y As Integer) As Integer
    End Function


    Const FLOODFILLSURFACE As Integer = &H1
    <DllImport("gdi32.dll", CHARSET:=CharSet.Auto)>
    Private Shared Function ExtFloodFill(hdc As IntPtr, X As Integer, Y As Integer, crColor As Integer, wFillType As Integer) As Integer
    End Function

    <DllImport("gdi32.dll", CHARSET:=CharSet.Auto)>
    Private Shared Function DeleteObject(hObject As IntPtr) As IntPtr
    End Function

    <DllImport("gdi32.dll", CHARSET:=CharSet.Auto)>
    Private Shared Function DeleteDC(hdc As IntPtr) As Boolean
    End Function


    Private colorLabel() As Label

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Both files must be read before the swatches are built, since each swatch color comes
        ' from iroban.
        FLDataInp()
        FLDataInp2()
        beforeIndex = 100

        colorLabel = New Label(49) {}
        Me.SuspendLayout()
        For i As Integer = 0 To colorLabel.Length - 1 Step 1
            colorLabel(i) = New Label()
            colorLabel(i).Name = "Button" & i.ToString()
            colorLabel(i).Size = New Size(30, 30)

            ' Places swatches in two rows of 25, spaced 30 pixels across and 31 down from x 150.
            ' For example, swatch 27 lands at (210, 31).
            colorLabel(i).Location = New Point((i Mod 25) * 30 + 150, (i \ 25) * 31)


            colorLabel(i).BackColor = Color.FromArgb(iroban(i, 0), iroban(i, 1), iroban(i, 2))

            colorLabel(i).BorderStyle = BorderStyle.FixedSingle
            AddHandler colorLabel(i).Click, AddressOf colorLabel_Click

        Next

        Me.Controls.AddRange(colorLabel)
        Me.ResumeLayout(False)

        Me.Width = 1100
        Me.Height = 700

        PictureBox1.Top = 70
        PictureBox1.Left = 150
        PictureBox1.Width = 900
        PictureBox1.Height = 565

        Button1.Top = 0

        Button1.Width = 145
        Button1.Height = 65

        Button1.Text = "えをえらぶ"
        Button2.Left = 900
        Button2.Top = 0

        Button2.Width = 80
        Button2.Height = 65
        Button3.Left = 980
        Button2.Text = "いんさつする"
        Button3.Top = 0

        Button3.Width = 80
        Button3.Height = 65
        Button3.Text = "お わ る"

        ListBox1.Top = 70
        ListBox1.Width = 145
        ListBox1.Height = 580

    End Sub


    Private Sub colorLabel_Click(sender As Object, e As EventArgs)
        frgPset = True
        ' Skipped on the first click, while beforeIndex still holds 100.
        If (beforeIndex < 50) Then colorLabel(beforeIndex).BorderStyle = BorderStyle.FixedSingle

        Dim index As Integer = Array.IndexOf(colorLabel, sender)
        colorLabel(index).BorderStyle = BorderStyle.Fixed3D
        beforeIndex = index
        iro0 = index


        col1 = Color.FromArgb(iroban(iro0, 0), iroban(iro0, 1), iroban(iro0, 2))


    End Sub
    Private Sub ListBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox1.SelectedIndexChanged
        Dim index As Integer = ListBox1.SelectedIndex
        ' Normal mode draws the image unscaled at the top left, so mouse positions on the box
        ' equal bitmap pixel positions used by the fill.
        PictureBox1.SizeMode = PictureBoxSizeMode.Normal
        PictureBox1.Image = Image.FromFile(Path.Combine("images", gazou(index, 1)))
    End Sub

    Private Sub PictureBox1_Click(sender As Object, e As EventArgs) Handles PictureBox1.Click

    End Sub


    Private Sub FLDataInp()
        Dim csvFilePath As String = "COL.DAT"
        Dim sr As New StreamReader(csvFilePath)

        ' Each line needs at least three comma-separated fields. Lines fill rows in order.
        Dim Line As String = sr.ReadLine()
        Dim Ln As Integer = 0
        Do While (Not IsNothing(Line))
            Dim parts() As String = Line.Split(",")
            iroban(Ln, 0) = parts(0)
            iroban(Ln, 1) = parts(1)
            iroban(Ln, 2) = parts(2)
            Line = sr.ReadLine()
            Ln += 1
        Loop
        sr.Close()
    End Sub

    Private Sub FLDataInp2()
        Dim csvFilePath As String = "gazou.dat"
        Dim sr As New StreamReader(csvFilePath)

        Dim Line As String = sr.ReadLine()
        Dim Ln As Integer = 0
        Do While (Not IsNothing(Line))
            Dim parts() As String = Line.Split(",")
            gazou(Ln, 0) = parts(0)
            gazou(Ln, 1) = parts(1)
            Line = sr.ReadLine()
            Ln += 1
        Loop
        sr.Close()
        Dim gazoumax As Integer
        ' Ln is the line count, so entries 0 to Ln-1 are listed, and an empty file adds none.
        gazoumax = Ln - 1
        For i = 0 To gazoumax Step 1
            ListBox1.Items.Add(gazou(i, 0))

        Next
    End Sub


    '===インサツ====
    Private Sub PrintDocument1_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        Dim x As Integer = PictureBox1.Width
        Dim y As Integer = PictureBox1.Height
        ' Scales the box size, not the image size. 900 by 565 becomes 765 by 480.25, which is
        ' stored as 765 by 480.
        x = x * 0.85
        y = y * 0.85
        If PictureBox1.Image IsNot Nothing Then e.Graphics.DrawImage(PictureBox1.Image, 20, 20, x, y)
        e.HasMorePages = False
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        PrintDocument1.Print()

    End Sub


    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Dim ret As DialogResult = MessageBox.Show("ほんとうにおわりますか？", "メッセージ",
                                               MessageBoxButtons.YesNo,
                                               MessageBoxIcon.Exclamation)
        If ret = DialogResult.Yes Then
            End

        Else
        End If
    End Sub

    '============ハンイシテイ==================
    Private col2 As Color
    Private Sub PictureBox1_MouseDown(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseDown
        ' e.Location is in picture box coordinates, which match the bitmap's pixels because of
        ' Normal size mode.
        If (frgPset) AndAlso PictureBox1.Image IsNot Nothing Then PaintingOut2(PictureBox1, e.Location, col1)
    End Sub




    Private Sub PaintingOut2(ByVal myPic As PictureBox, ByVal mPos As Point, ByVal Pcor As Color)
        '  ハンイシテイ
        '描画するBitmap作成
        Dim bmp As New Bitmap(myPic.Image)
        Dim filled As Bitmap
        Using g As Graphics = Graphics.FromImage(bmp)

            Dim hDC As IntPtr = CreateCompatibleDC(g.GetHdc())

            ' 色指定
            Dim hBrush As IntPtr = CreateSolidBrush(ColorTranslator.ToWin32(Pcor))
            ' ExtFloodFill paints with the brush selected into the DC, so this must precede the
            ' fill.
            Dim hBrushOld As IntPtr = SelectObject(hDC, hBrush)
            Dim hBmp As IntPtr = bmp.GetHbitmap()
            ' The fill draws into hBmp, a GDI copy of bmp, not into bmp itself.
            Dim hBmpOld As IntPtr = SelectObject(hDC, hBmp)


            Dim tansyoku As Integer
            tansyoku = GetPixel(hDC, mPos.X, mPos.Y)
            ' Fill type 0 is border mode: paint spreads from the click point until it meets black
            ' pixels, so black outlines bound each region.
            ExtFloodFill(hDC, mPos.X, mPos.Y, RGB(0, 0, 0), 0)


            ' The result must be read back before hBmp is deselected and deleted below.
            filled = Bitmap.FromHbitmap(hBmp)

            ' Original objects are restored before deletion so no deleted object stays selected in
            ' the DC.
            SelectObject(hDC, hBmpOld)
            SelectObject(hDC, hBrushOld)
            DeleteObject(hBmp)
            DeleteObject(hBrush)
            DeleteDC(hDC)

            g.ReleaseHdc()
        End Using
        ' The old image is disposed only after replacement. filled is copied first, so it can be
        ' disposed as well.
        Dim before As Image = myPic.Image
        myPic.Image = New Bitmap(filled)
        before.Dispose()
        filled.Dispose()
        bmp.Dispose()
    End Sub

End Class
