Imports System.Drawing

Public Class TeletextTests

    <Fact>
    Public Sub ViewAsTeletextDrawsColoursAndMosaics()
        ' Red graphics, a full block, green graphics, a top-left mosaic, new background, blue
        ' text, "A"; then one byte of the second row, so the file ends early.
        Dim screen As Byte() = {145, 255, 146, &H21, 157, 132, AscW("A"), AscW("B")}
        Dim data(40) As Byte
        Array.Copy(screen, 0, data, 0, 7)
        data(40) = screen(7)
        Dim f = Open(MakeSide("TT", New DiscFile("$.SCREEN", data, &H7C00)), ".ssd")
        mSelectedItem = f.lvwDB0.Items(0)
        cur_drive = 0

        f.mnuFileViewTeletext.PerformClick()
        Dim t As frmTeletext = gTeletextForm
        Try
            Assert.Equal("View Teletext File - $.SCREEN", t.Text)
            Dim img As Bitmap = CType(t.Picture1.Image, Bitmap)
            Assert.Equal(640, img.Width) : Assert.Equal(500, img.Height)
            ' Cells are 16 x 20 pixels.
            Assert.Equal(Color.Black.ToArgb(), img.GetPixel(8, 10).ToArgb())        ' control code: a space
            Assert.Equal(Color.Red.ToArgb(), img.GetPixel(24, 10).ToArgb())         ' full red block
            Assert.Equal(Color.Black.ToArgb(), img.GetPixel(40, 10).ToArgb())       ' colour takes effect after
            Assert.Equal(Color.Lime.ToArgb(), img.GetPixel(52, 3).ToArgb())         ' top-left block
            Assert.Equal(Color.Black.ToArgb(), img.GetPixel(60, 3).ToArgb())        ' top-right block off
            Assert.Equal(Color.Black.ToArgb(), img.GetPixel(52, 16).ToArgb())       ' bottom-left block off
            Assert.Equal(Color.Lime.ToArgb(), img.GetPixel(72, 10).ToArgb())        ' new background, at once
            Assert.Equal(Color.Lime.ToArgb(), img.GetPixel(97, 1).ToArgb())         ' "A" on green
            Assert.Equal(Color.Lime.ToArgb(), img.GetPixel(632, 10).ToArgb())       ' to the end of the row
            Assert.Equal(Color.Black.ToArgb(), img.GetPixel(1, 21).ToArgb())        ' the next row starts black
            Assert.Equal(Color.Black.ToArgb(), img.GetPixel(630, 490).ToArgb())     ' past the end of the file
        Finally
            t.Close()
        End Try
    End Sub

End Class
