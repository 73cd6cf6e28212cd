''' <summary>
''' Tests the main window's other tools on the standard pack or image: writing a pack again beside
''' its pointer list, searching entries for hex bytes, listing CD files in sector order, saving a CD
''' file or the main executable through a save dialog, and reading files in 2352-byte raw mode. Each
''' test builds its files again from the fixtures.
''' </summary>
Public Class IsoMoreTests
    <Fact>
    Public Sub MkPointersFileWritesThePackAgainAndItsPointers()
        Ui.Run(Sub()
                   Dim f = MainWithPackFile()
                   Ui.Click(f.MakePointers)
                   Assert.Equal("SAVED TO " & f.WorkDir.Text & "F000_U", f.Savedlbl.Text)
                   ' The pack is written back byte for byte. Both files share the F000_U base
                   ' shown in Savedlbl.
                   Assert.Equal(StandardPack(), File.ReadAllBytes("F000_U.TEMPPACK"))
                   Dim ptrs = File.ReadAllBytes("F000_U.pointers")
                   ' There is one 8-byte row for each of the 9 entries: an Int16 offset in the
                   ' sector, an Int16 sector, then an Int32 size.
                   Assert.Equal(9 * 8, ptrs.Length)
                   ' Entry 3 (the first CLUT): offset 24 in sector 1, 48 bytes.
                   Assert.Equal({24, 0, 1, 0, 48, 0, 0, 0}, ptrs.Skip(3 * 8).Take(8).Select(Function(b) CInt(b)).ToArray)
                   ' Entry 5 (the RLE2 image, 23 bytes): sector 2, offset 0.
                   Assert.Equal({0, 0, 2, 0, 23, 0, 0, 0}, ptrs.Skip(5 * 8).Take(8).Select(Function(b) CInt(b)).ToArray)
               End Sub)
    End Sub

    <Fact>
    Public Sub SearchHexPatternReportsEachEntryThatHoldsTheBytes()
        Ui.Run(Sub()
                   Dim f = MainWithPackFile()
                   ' "CA" is only in the unpacked RLE entry, 01 01 01 only in the unpacked RLE2 image.
                   f.HexPatternBox.Text = "4341"
                   ' The stored RLE bytes 02 41 42 43 83 02 hold no 43 41. Only the unpacked
                   ' ABCABCABC does, so the search must decode.
                   Assert.Equal({"FOUND! " & vbCrLf & "In 0 _ " & f.SelBinFiles.Items(0)}, Ui.Click(f.SearchHexPattern, "OK").ToArray)
                   f.HexPatternBox.Text = "010101"
                   Assert.Equal({"FOUND! " & vbCrLf & "In 5 _ " & f.SelBinFiles.Items(5)}, Ui.Click(f.SearchHexPattern, "OK").ToArray)
                   f.decodeOnSearch.Checked = False
                   ' Without decoding, the RLE2 entry's stored bytes 81 01 03 02 03 04 05 hold no
                   ' 01 01 01.
                   Assert.Empty(Ui.Click(f.SearchHexPattern))
                   f.HexPatternBox.Text = "0A141E"
                   ' 0A 14 1E is 10 20 30, stored plainly in the uncompressed entry with ID 4, so
                   ' it is found without decoding.
                   Assert.Equal(1, Ui.Click(f.SearchHexPattern, "OK").Count)
                   ' Half a byte, or none, is not searched.
                   f.HexPatternBox.Text = "0A1"
                   Assert.Empty(Ui.Click(f.SearchHexPattern))
                   f.HexPatternBox.Text = ""
                   Assert.Empty(Ui.Click(f.SearchHexPattern))
               End Sub)
    End Sub

    <Fact>
    Public Sub SortedFileListShowsEachFilesSectorRange()
        Ui.Run(Sub()
                   Dim f = Ui.Main()
                   Dim d = StandardDisc(f.UserPath.Text)
                   ' File 7 moves to sector 10 with 3072 bytes, which round up to 2 sectors. Its
                   ' range is therefore 10 - 12, and it sorts first.
                   d.Put(7, New Byte(3071) {}, 10)
                   Ui.Click(f.ReadCDFileTable)
                   Ui.Click(f.ShowSorted)
                   Assert.Equal(1144, f.SortedFileList.Items.Count)
                   Assert.Equal("0007 Sec: 10 - 12 (2)", f.SortedFileList.Items(0))
                   Assert.Equal("0000 Sec: 1000 - 1001 (1)", f.SortedFileList.Items(1))
                   ' The sorted order is file 7 and then files 0 to 4, so file 5 is item 6. Its
                   ' 6144 bytes make 3 sectors from 1320.
                   Assert.Equal("0005 Sec: 1320 - 1323 (3)", f.SortedFileList.Items(6))
               End Sub)
    End Sub

    <Fact>
    Public Sub ExportSelectedToBinAndExportMainExeSaveThroughTheDialog()
        Ui.Run(Sub()
                   Dim f = MainWithPack()
                   Ui.Click(f.exportBinfiletoBIN, Path.GetFullPath("pack.bin"))
                   Assert.Equal(StandardPack(), File.ReadAllBytes("pack.bin"))
                   ' 1816576 bytes is exactly 887 sectors. The values repeat every 251 bytes,
                   ' which does not divide 2048, so no two sectors are alike.
                   Dim exe = Enumerable.Range(0, 1816576).Select(Function(i) CByte(i Mod 251)).ToArray
                   ' The main executable lies from sector 28 of the user image, the same place
                   ' ImportCode writes it.
                   Disc.Write(f.UserPath.Text, 28, exe)
                   Ui.Click(f.ExpMainExe, Path.GetFullPath("SLPS_021.00"))
                   Assert.Equal(exe, File.ReadAllBytes("SLPS_021.00"))
               End Sub)
    End Sub

    <Fact>
    Public Sub Mode2352ReadsRawSectors()
        Ui.Run(Sub()
                   Dim f = Ui.Main()
                   Dim d = StandardDisc(f.UserPath.Text)
                   ' 4704 bytes is two whole 2352-byte sectors.
                   Dim raw = Enumerable.Range(0, 4704).Select(Function(i) CByte(255 - i Mod 256)).ToArray
                   d.Sizes(9) = raw.Length
                   d.WriteTable()
                   Using fs As New FileStream(f.UserPath.Text, FileMode.Open)
                       ' The data goes to sector × 2352 with no 24-byte skip, so it fills the
                       ' whole raw sectors of file 9.
                       fs.Position = d.Sectors(9) * 2352L
                       fs.Write(raw, 0, raw.Length)
                   End Using
                   Ui.Click(f.ReadCDFileTable)
                   f.Mode2352.Checked = True
                   f.CDFileList.SelectedIndex = 9
                   ' Read as raw sectors, these bytes are no pack, so the label marks the file as
                   ' no archive.
                   Assert.EndsWith(" NOT ARCHIVE!", f.FilnamLabel.Text)
                   Ui.Click(f.exportBinfiletoBIN, Path.GetFullPath("video.bin"))
                   Assert.Equal(raw, File.ReadAllBytes("video.bin"))
               End Sub)
    End Sub
End Class
