''' <summary>The pack most tests work on, and the images that hold it.</summary>
Public Module Fixtures
    Public ReadOnly Red As Color = Color.FromArgb(248, 0, 0)
    Public ReadOnly Green As Color = Color.FromArgb(0, 248, 0)
    Public ReadOnly Blue As Color = Color.FromArgb(0, 0, 248)
    Public ReadOnly White As Color = Color.FromArgb(248, 248, 248)
    Public ReadOnly Black As Color = Color.FromArgb(0, 0, 0)

    ''' <summary>The CD file that holds the standard pack.</summary>
    Public Const PackFile As Integer = 5

    Public Function Clut16(first As Color) As Byte()
        Return Clut({Black, first, Green, Blue}.Concat(Enumerable.Repeat(White, 12)).ToArray)
    End Function

    ''' <summary>
    ''' Sector 0: an RLE entry (ID 3) that unpacks to "ABCABCABC" and an uncompressed data entry
    ''' (ID 4). Sector 1: a 4-bit image (8x2 pixels, ID 5), its 16-wide CLUT and a second CLUT for
    ''' "Lower CLUT". Sector 2: an RLE2 8-bit image (4x2, ID 8), its 256x1 CLUT, a 16-bit image
    ''' (2x2, ID 10) and a data entry that is no CLUT.
    ''' </summary>
    Public Function StandardPack() As Byte()
        Return Pack(
            Entry(1, 2, 3, {2, 65, 66, 67, 131, 2}, 9),
            Entry(1, 0, 4, {10, 20, 30, 40, 50}),
            NextSector,
            Image(0, 5, 0, 0, 2, 2, {&H21, &H3, &H10, &H2, &H0, &H0, &H33, &H11}),
            Image(0, 6, 0, 480, 16, 1, Clut16(Red)),
            Image(0, 7, 0, 481, 16, 1, Clut16(Blue)),
            NextSector,
            Image(1, 8, 0, 0, 2, 2, {129, 1, 3, 2, 3, 4, 5}),
            Image(0, 9, 0, 482, 256, 1, Clut({Black, Red, Green, Blue, White}.Concat(Enumerable.Repeat(Black, 251)).ToArray)),
            Image(0, 10, 0, 0, 2, 2, Clut(Red, Green, Blue, White)),
            Entry(1, 0, 11, {1, 2, 3, 4}))
    End Function

    ''' <summary>Puts the standard pack into a new image at the path of the choice's text box.</summary>
    Public Function StandardDisc(path As String) As Disc
        Dim d As New Disc(path)
        d.Put(PackFile, StandardPack())
        Return d
    End Function

    ''' <summary>The main window with the standard image as USER ISO, its table read and the pack selected.</summary>
    Public Function MainWithPack() As renbeRel.Form1
        Dim f = Ui.Main()
        StandardDisc(f.UserPath.Text)
        f.WorkDir.Text = Environment.CurrentDirectory & "/"
        f.ExportBinPath.Text = f.WorkDir.Text
        Ui.Click(f.ReadCDFileTable)
        f.CDFileList.SelectedIndex = PackFile
        Return f
    End Function

    ''' <summary>The program's hard-coded export folder: Working DIR's default less its last folder.</summary>
    Public Function ExportDir(f As renbeRel.Form1) As String
        Return f.WorkDir.Text.Replace("UnRLE\", "")
    End Function

    Public Function Pixel(f As renbeRel.Form1, x As Integer, y As Integer) As Color
        Dim c = CType(f.PictureBox1.Image, Bitmap).GetPixel(x * 2, y * 2)
        Return Color.FromArgb(c.A, c.R, c.G, c.B)
    End Function
End Module

Public Module PackOnDisk
    ''' <summary>The main window with the standard pack opened through "Select .bin File" as F0005.bin.</summary>
    Public Function MainWithPackFile() As renbeRel.Form1
        Dim f = Ui.Main()
        f.WorkDir.Text = Environment.CurrentDirectory & "/"
        f.ExportBinPath.Text = f.WorkDir.Text
        File.WriteAllBytes("F0005.bin", StandardPack())
        Ui.Click(f.OPenBinBtn, Path.GetFullPath("F0005.bin"))
        Return f
    End Function
End Module
