Public Class IsoImageTests
    <Fact>
    Public Sub SelectingA4BitImageDrawsItWithTheNextEntryAsClut()
        Ui.Run(Sub()
                   Dim f = MainWithPackFile()
                   f.SelBinFiles.SelectedIndex = 2
                   Assert.True(f.ImgShow.Enabled)
                   Assert.True(f.imp4bit.Checked)
                   Assert.Equal("CLUTs Num: 1", f.CLUTs.Text)
                   ' Bytes 21 03 10 02: low nibble first, 8 pixels a row.
                   Assert.Equal({Red, Green, Blue, Black, Black, Red, Green, Black},
                                Enumerable.Range(0, 8).Select(Function(x) Pixel(f, x, 0)).ToArray)
                   ' The second row's bytes 00 00 33 11 give the indices 0 0 0 0 3 3 1 1, so pixel
                   ' 4 is index 3, which is Blue in Clut16(Red).
                   Assert.Equal(Blue, Pixel(f, 4, 1))
                   f.LowerCLUT.Checked = True
                   Ui.Click(f.ImgShow)
                   ' The second CLUT, Clut16(Blue), holds Blue at index 1, where the first holds
                   ' Red.
                   Assert.Equal(Blue, Pixel(f, 0, 0))
                   f.LowerCLUT.Checked = False
                   f.ClutShift.Value = 1
                   Assert.Equal(Red, Pixel(f, 0, 0))
                   ' An RLE image (compression 2, 8 literal bytes) second to last: "Lower CLUT" finds none two down.
                   File.WriteAllBytes("F0006.bin", Pack(Image(2, 5, 0, 1, 2, 2, {7, &H21, &H3, &H10, &H2, &H0, &H0, &H33, &H11}), Image(0, 6, 0, 480, 16, 1, Clut16(Red))))
                   ' This pack holds only the RLE picture and one CLUT after it.
                   f.LowerCLUT.Checked = False
                   Ui.Click(f.OPenBinBtn, Path.GetFullPath("F0006.bin"))
                   f.SelBinFiles.SelectedIndex = 0
                   ' Count byte 7 is followed by the eight bytes of ID 5. Its first row, 21 03 10
                   ' 02, starts with the indices 1 2 3 0.
                   Assert.Equal({Red, Green, Blue, Black}, Enumerable.Range(0, 4).Select(Function(x) Pixel(f, x, 0)).ToArray)
                   f.LowerCLUT.Checked = True
                   Ui.Click(f.ImgShow)
                   ' With no entry two below the image, Lower CLUT still draws with the first
                   ' CLUT, so index 1 stays Red.
                   Assert.Equal(Red, Pixel(f, 0, 0))
                   Ui.Click(f.PngExport)
                   Assert.StartsWith("png SAVED TO ", f.Savedlbl.Text)
               End Sub)
    End Sub

    <Fact>
    Public Sub An8BitImageUsesItsWideClutAndSixteenBitDrawsColours()
        Ui.Run(Sub()
                   Dim f = MainWithPackFile()
                   f.SelBinFiles.SelectedIndex = 5
                   Assert.True(f.Imp8bit.Checked)
                   ' RLE2 unpacks to 1 1 1 1 / 2 3 4 5, one byte a pixel, 4 pixels a row.
                   Assert.Equal({Red, Red, Red, Red}, Enumerable.Range(0, 4).Select(Function(x) Pixel(f, x, 0)).ToArray)
                   ' CLUT 9 maps 2 to Green, 3 to Blue and 4 to White, and index 5 falls in its
                   ' run of Black.
                   Assert.Equal({Green, Blue, White, Black}, Enumerable.Range(0, 4).Select(Function(x) Pixel(f, x, 1)).ToArray)
                   ' Force4bit reads the same bytes as 4-bit pixels with the first 16 colours.
                   f.Force4bit.Checked = True
                   Ui.Click(f.ImgShow)
                   Assert.True(f.imp4bit.Checked)
                   ' The bytes 01 01, read low nibble first, give the indices 1 0 1 0: Red, Black,
                   ' Red, Black.
                   Assert.Equal({Red, Black, Red, Black}, Enumerable.Range(0, 4).Select(Function(x) Pixel(f, x, 0)).ToArray)
                   f.Force4bit.Checked = False
                   ' The 16-bit image (ID 10) is followed by a data entry, which is no CLUT.
                   f.SelBinFiles.SelectedIndex = 7
                   ' The entry after the 16-bit image (ID 11) is a data entry, so there is no CLUT
                   ' to draw with.
                   Assert.False(f.ImgShow.Enabled)
                   Assert.False(f.CLUTid.Enabled)
                   Ui.Click(f.Show16bit)
                   Assert.True(f.imp16bit.Checked)
                   ' The body Clut(Red, Green, Blue, White) is read as four 15-bit colours. The
                   ' width of 2 counts 16-bit units, so there are two pixels a row.
                   Assert.Equal({Red, Green}, {Pixel(f, 0, 0), Pixel(f, 1, 0)})
                   Assert.Equal({Blue, White}, {Pixel(f, 0, 1), Pixel(f, 1, 1)})
               End Sub)
    End Sub

    <Fact>
    Public Sub ExportPngWritesAPalettePngOrATrueColourOne()
        Ui.Run(Sub()
                   Dim f = MainWithPackFile()
                   f.SelBinFiles.SelectedIndex = 2
                   Ui.Click(f.PngExport)
                   ' The file name carries the entry index 02, sector 1, ID 5 and CLUT 0, and ends
                   ' in U for the user image.
                   Assert.Equal("png SAVED TO " & f.WorkDir.Text & "F000_02_1_5_clut0_U.png", f.Savedlbl.Text)
                   Using png As New Bitmap("F000_02_1_5_clut0_U.png")
                       Assert.Equal(New Size(8, 2), png.Size)
                       Assert.Equal(Imaging.PixelFormat.Format8bppIndexed, png.PixelFormat)
                       ' Pixels (0,0), (1,0) and (4,1) are the indices 1, 2 and 3 of the first
                       ' CLUT.
                       Assert.Equal({Red, Green, Blue}, {png.GetPixel(0, 0), png.GetPixel(1, 0), png.GetPixel(4, 1)}.Select(Function(c) Color.FromArgb(c.R, c.G, c.B)).ToArray)
                       ' "0 as alpha": index 0 is transparent.
                       Assert.Equal(0, png.GetPixel(3, 0).A)
                       Assert.Equal(255, png.GetPixel(0, 0).A)
                   End Using
                   f.SelBinFiles.SelectedIndex = 5
                   f.alpha0.Checked = False
                   Ui.Click(f.PngExport)
                   Using png As New Bitmap("F000_05_2_8_clut0_U.png")
                       Assert.Equal(New Size(4, 2), png.Size)
                       ' Pixel (3,1) is index 5, one of CLUT 9's Black entries. It is written
                       ' fully opaque.
                       Assert.Equal(Color.FromArgb(255, 0, 0, 0), png.GetPixel(3, 1))
                       Assert.Equal(White.ToArgb, png.GetPixel(2, 1).ToArgb)
                   End Using
                   f.SelBinFiles.SelectedIndex = 7
                   Ui.Click(f.Show16bit)
                   Ui.Click(f.PngExport)
                   Using png As New Bitmap("F000_07_2_10_clut0_U.png")
                       ' A 16-bit entry has no palette, so the PNG is true colour. Each 5-bit
                       ' channel of 31 reads back as 248, the fixture colour.
                       Assert.Equal(Imaging.PixelFormat.Format24bppRgb, png.PixelFormat)
                       Assert.Equal({Red, Green, Blue, White}.Select(Function(c) c.ToArgb), {png.GetPixel(0, 0), png.GetPixel(1, 0), png.GetPixel(0, 1), png.GetPixel(1, 1)}.Select(Function(c) c.ToArgb))
                   End Using
                   ' Another image chosen empties the list: nothing is selected to export.
                   f.EngRadio.Checked = True
                   Assert.Empty(Ui.Click(f.PngExport))
               End Sub)
    End Sub
End Class
