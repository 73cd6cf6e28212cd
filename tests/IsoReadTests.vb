''' <summary>
''' Tests reading the CD file table from the image chosen by the radio buttons, and listing a
''' selected file's pack entries. The lists fill only after ReadCDFileTable, and switching images
''' empties them, so each test picks its image before clicking.
''' </summary>
Public Class IsoReadTests
    <Fact>
    Public Sub ReadFileTableListsEveryFileAndTheFreeSpace()
        Ui.Run(Sub()
                   Dim f = Ui.Main()
                   Dim d As New Disc(f.EngISOPath.Text)
                   ' File 1143 moves to sector 90000 with two sectors of data, which makes it the
                   ' last file on the disc.
                   d.Put(1143, New Byte(4095) {}, 90000)
                   f.EngRadio.Checked = True
                   Assert.Empty(Ui.Click(f.ReadCDFileTable))
                   Assert.Equal(1144, f.CDFileList.Items.Count)
                   Assert.Equal("0005 Sec: 1320 Size: 2048b.", f.CDFileList.Items(5))
                   ' 90000 plus 4096 / 2048 = 2 sectors gives 90002.
                   Assert.Equal("Last Sector: 90002", f.LastSectorLbl.Text)
                   Dim free = Disc.Length - (90000L * 2352 + 4096)
                   ' Free space is everything after the last file's data, which ends at 90000 ×
                   ' 2352 + 4096 bytes. It is rounded once to kilobytes and once to 2352-byte
                   ' sectors.
                   Assert.Equal(Math.Round(free / 1024) & " Kbytes /  " & Math.Round(free / 2352) & " sectors", f.CDFreeSpaceLabel.Text)
                   f.CDFileList.SelectedIndex = 0
                   f.japRadio.Checked = True
                   Assert.Empty(f.CDFileList.Items)
                   Assert.Empty(f.SelBinFiles.Items)
               End Sub)
    End Sub

    <Fact>
    Public Sub ReadFileTableRefusesAMissingOrShortImage()
        Ui.Run(Sub()
                   Dim f = Ui.Main()
                   Dim said = Ui.Click(f.ReadCDFileTable, "OK")
                   Assert.StartsWith("File not found!", said.Single)
                   Using fs As New FileStream(f.UserPath.Text, FileMode.Create)
                       ' This image is one byte short of 621900000 and is refused as not proper.
                       fs.SetLength(621899999)
                   End Using
                   said = Ui.Click(f.ReadCDFileTable, "OK")
                   Assert.StartsWith("File is not proper", said.Single)
                   Assert.Empty(f.CDFileList.Items)
               End Sub)
    End Sub

    <Fact>
    Public Sub SelectingAFileListsItsEntries()
        Ui.Run(Sub()
                   Dim f = MainWithPack()
                   ' Selecting a file puts its sector, 1000 + 64 × 5, into the import sector box.
                   Assert.Equal("1320", f.importSector.Text)
                   ' Entry 3's size is its 12-byte compressed header plus 6 packed bytes. The
                   ' uncompressed entry 4 is 8 + 5 = 13.
                   Assert.Equal({"0:3 : DATA : RLE, Sz: 18 unp:9 Gap: 0",
                                 "0:4 : DATA : None, Sz: 13 Gap: 2013",
                                 "1:5 : IMAGE, x0y0w2h2 : None, Sz: 24 Gap: 0",
                                 "1:6 : IMAGE, x0y480w16h1 : None, Sz: 48 Gap: 0",
                                 "1:7 : IMAGE, x0y481w16h1 : None, Sz: 48 Gap: 1929",
                                 "2:8 : IMAGE, x0y0w2h2 : RLE2, Sz: 23 unp:0 Gap: 0",
                                 "2:9 : IMAGE, x0y482w256h1 : None, Sz: 528 Gap: 0",
                                 "2:10 : IMAGE, x0y0w2h2 : None, Sz: 24 Gap: 0",
                                 "2:11 : DATA : None, Sz: 12 Gap: 1460"}, f.SelBinFiles.Items.Cast(Of String).ToArray)
                   ' A file that is no pack.
                   Disc.Write(f.UserPath.Text, 1384, {9, 9, 9, 9})
                   ' The four 9s written at file 6's sector 1384 form no pack, so no entries are
                   ' listed.
                   f.CDFileList.SelectedIndex = 6
                   Assert.Equal("0006 Sec: 1384 Size: 2048b. NOT ARCHIVE!", f.FilnamLabel.Text)
                   Assert.Empty(f.SelBinFiles.Items)
                   ' Don't Deconstruct leaves the entries as they were.
                   f.NotDeconstr.Checked = True
                   ' With Don't Deconstruct set, selecting the pack shows only its sector and its
                   ' size of 3 × 2048.
                   f.CDFileList.SelectedIndex = PackFile
                   Assert.Empty(f.SelBinFiles.Items)
                   Assert.Equal("0005 Sec: 1320 Size: 6144b.", f.FilnamLabel.Text)
               End Sub)
    End Sub
End Class
