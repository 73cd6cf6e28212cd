''' <summary>
''' Tests every way of writing into the user image: the main executable, raw files at a chosen
''' sector, single entries and PNG pictures re-encoded into a pack, the pointer tables other CD
''' files keep of a pack's entries, moving files down the disc, and the shadow file. Most tests
''' start from MainWithPack and compare what Disc.Read and Disc.Table find with what was imported.
''' An import into the English or Japanese image is refused. Reselect is called after each import,
''' so the entries shown are read from the rewritten pack.
''' </summary>
Public Class IsoWriteTests
    ''' <summary>Selects CD file index again, so that its pack is read from the image as it is now.</summary>
    Private Shared Sub Reselect(f As renbeRel.Form1, index As Integer)
        ' Clearing the selection first makes setting the same index a change again. Without it the
        ' pack would not be read anew.
        f.CDFileList.SelectedIndex = -1
        f.CDFileList.SelectedIndex = index
    End Sub

    <Fact>
    Public Sub ImportMainExeWritesOnlySlpsAtSector28AndOnlyIntoTheUserImage()
        Ui.Run(Sub()
                   Dim f = MainWithPack()
                   Dim exe = Enumerable.Range(0, 5000).Select(Function(i) CByte(i Mod 7 + 1)).ToArray
                   File.WriteAllBytes("SLPS_021.00", exe)
                   File.WriteAllBytes("OTHER.BIN", {9, 9, 9})
                   ' Both paths go in one answer as a quoted, space-separated list. Only
                   ' SLPS_021.00 is checked at sector 28, though both count as imported.
                   Dim said = Ui.Click(f.ImportCode, """" & Path.GetFullPath("SLPS_021.00") & """ """ & Path.GetFullPath("OTHER.BIN") & """", "OK")
                   Assert.Equal({"Imported 2 files "}, said.ToArray)
                   Assert.Equal(exe, Disc.Read(f.UserPath.Text, 28, 5000))
                   f.EngRadio.Checked = True
                   Assert.Equal({"YOU CAN IMPORT ONLY IN USER ISO!!!"}, Ui.Click(f.ImportCode, "OK").ToArray)
               End Sub)
    End Sub

    <Fact>
    Public Sub ImportRawToSelectedWritesWholeSectorsOrRawOnesAndTheTable()
        Ui.Run(Sub()
                   Dim f = MainWithPack()
                   Dim raw = Enumerable.Range(0, 3000).Select(Function(i) CByte(i Mod 251)).ToArray
                   File.WriteAllBytes("raw.bin", raw)
                   f.CDFileList.SelectedIndex = 7
                   f.importSector.Text = "50000"
                   f.UpdateSizeTable.Checked = True
                   ' 3000 bytes take two sectors, so with UpdateSizeTable on, the table records
                   ' 4096 bytes at the new sector 50000.
                   Assert.Equal({"RawFileImported :-X"}, Ui.Click(f.importRAWtoSel, Path.GetFullPath("raw.bin"), "OK").ToArray)
                   Assert.Equal(Tuple.Create(50000, 4096), Disc.Table(f.UserPath.Text)(7))
                   ' The second sector holds the last 3000 − 2048 = 952 bytes, then 4096 − 3000 =
                   ' 1096 zeros.
                   Assert.Equal(raw.Concat(New Byte(1095) {}).ToArray, Disc.Read(f.UserPath.Text, 50000, 4096))
                   ' 2352 mode writes the bytes straight, the table stays.
                   f.UpdateSizeTable.Checked = False
                   f.Mode2352.Checked = True
                   f.importSector.Text = "50010"
                   ' In 2352 mode the file goes to sector × 2352 with no 24-byte skip.
                   Ui.Click(f.importRAWtoSel, Path.GetFullPath("raw.bin"), "OK")
                   Using fs As New FileStream(f.UserPath.Text, FileMode.Open, FileAccess.Read)
                       Dim back(2999) As Byte
                       fs.Position = 50010L * 2352
                       fs.Read(back, 0, 3000)
                       Assert.Equal(raw, back)
                   End Using
                   ' The table entry stays as the first import set it, because UpdateSizeTable is
                   ' off.
                   Assert.Equal(Tuple.Create(50000, 4096), Disc.Table(f.UserPath.Text)(7))
                   f.Mode2352.Checked = False
                   f.japRadio.Checked = True
                   Assert.Equal({"YOU CAN IMPORT ONLY IN USER ISO!!!"}, Ui.Click(f.importRAWtoSel, Path.GetFullPath("raw.bin"), "OK").ToArray)
               End Sub)
    End Sub

    <Fact>
    Public Sub ImportToSelectedBinReencodesEntriesAndRewritesThePack()
        Ui.Run(Sub()
                   Dim f = MainWithPack()
                   Dim hello = System.Text.Encoding.ASCII.GetBytes("HELLO HELLO HELLO HELLO, WORLD! WORLD! WORLD!")
                   ' The first name field must be the selected CD file and the second is the entry
                   ' index it replaces, here 0 and then 1.
                   File.WriteAllBytes("0005_00_1_2", hello)
                   File.WriteAllBytes("0005_01_1_0", {9, 8, 7, 6, 5, 4})
                   Dim said = Ui.Click(f.importToBin, """" & Path.GetFullPath("0005_00_1_2") & """ """ & Path.GetFullPath("0005_01_1_0") & """", "OK")
                   ' Both new entries still fit in sector 0, so the pack keeps its three sectors
                   ' (6144 bytes) at 1320.
                   Assert.Equal({"Imported 2 files in 5 - 6144 bytes"}, said.ToArray)
                   Assert.Equal(Tuple.Create(1320, 6144), Disc.Table(f.UserPath.Text)(5))
                   Reselect(f, 5)
                   Assert.Equal(hello, New renbeRel.rleTools().Unrle(f.binFile(0).Bytes).ToArray)
                   ' The new entry 1 keeps ID 4 and gets an 8-byte header, so its size is 8 + 6 =
                   ' 14.
                   Assert.Equal({1, 0, 4, 0, 14, 0, 0, 0, 9, 8, 7, 6, 5, 4}, f.binFile(1).Bytes.Select(Function(b) CInt(b)).ToArray)
                   ' Sectors 1 and 2 of the pack are untouched by the change in sector 0.
                   Assert.Equal(StandardPack().Skip(2048).ToArray, Disc.Read(f.UserPath.Text, 1321, 4096))
                   ' ForceRLE packs an uncompressed entry after the question; No leaves the image.
                   f.ForceRle.Checked = True
                   Dim before = Disc.Read(f.UserPath.Text, 1320, 6144)
                   ' Answering No to the ForceRLE question stops the import before the image
                   ' changes.
                   Assert.Equal({"Warning! Source File Is not Compressed! Continue??"}, Ui.Click(f.importToBin, Path.GetFullPath("0005_01_1_0"), "No").ToArray)
                   Assert.Equal(before, Disc.Read(f.UserPath.Text, 1320, 6144))
                   Ui.Click(f.importToBin, Path.GetFullPath("0005_01_1_0"), "Yes", "OK")
                   Reselect(f, 5)
                   ' 19 is the 12-byte compressed header plus 7 packed bytes for the six source
                   ' bytes.
                   Assert.StartsWith("0:4 : DATA : RLE, Sz: 19 unp:6 Gap: ", f.SelBinFiles.Items(1))
                   Assert.Equal(New Byte() {9, 8, 7, 6, 5, 4}, New renbeRel.rleTools().Unrle(f.binFile(1).Bytes).ToArray)
                   ' RAW Import takes the file as it is, padded to 4 after it; IgnoreSectorGaps packs the entries tight.
                   f.notEncodeTorle.Checked = True
                   f.IgnoreGaps.Checked = True
                   File.WriteAllBytes("0005_01_1_0", Entry(1, 0, 44, {1, 2, 3, 4, 5}))
                   ' RAW Import takes the file as a whole entry, header and all. With the sector
                   ' breaks dropped, every entry fits in one 2048-byte sector.
                   Assert.Equal({"Imported 1 files in 5 - 2048 bytes"}, Ui.Click(f.importToBin, Path.GetFullPath("0005_01_1_0"), "OK").ToArray)
                   Reselect(f, 5)
                   Assert.Equal(9, f.SelBinFiles.Items.Count)
                   ' The file's own header sets ID 44 and a size of 8 + 5 = 13.
                   Assert.Equal("0:44 : DATA : None, Sz: 13 Gap: 0", f.SelBinFiles.Items(1))
                   ' Image ID 5 now follows straight on in sector 0, where before it began sector
                   ' 1.
                   Assert.Equal("0:5 : IMAGE, x0y0w2h2 : None, Sz: 24 Gap: 0", f.SelBinFiles.Items(2))
                   Assert.Equal(Tuple.Create(1320, 2048), Disc.Table(f.UserPath.Text)(5))
               End Sub)
    End Sub

    <Fact>
    Public Sub ImportToSelectedBinRefusesAnotherFilesEntryAndOffersABinWhenThePackDoesNotFit()
        Ui.Run(Sub()
                   Dim f = MainWithPack()
                   File.WriteAllBytes("0006_01_1_0", {1})
                   ' The 0006 prefix names CD file 6 while file 5 is selected, so the import is
                   ' refused.
                   Dim said = Ui.Click(f.importToBin, Path.GetFullPath("0006_01_1_0"), "OK")
                   Assert.StartsWith("Select File From CD and Proper file to import! IDs not equal!", said.Single)
                   File.WriteAllBytes("0005_01_1_0", {1, 2, 3})
                   ' File 6 starts at 1384, which leaves two free sectors after 1382, but the pack
                   ' needs three.
                   f.importSector.Text = "1382"
                   Dim before = Disc.Read(f.UserPath.Text, 1320, 2048 * 70)
                   ' Saying Yes to saving a .bin writes the 6144-byte pack to the chosen path. The
                   ' image and its table stay as they were.
                   said = Ui.Click(f.importToBin, Path.GetFullPath("0005_01_1_0"), "Yes", Path.GetFullPath("pack.bin"))
                   Assert.Equal({"File is Overriding Next FILE sectors in ISO! " & vbCrLf & "3sects > 2 Free sectors" & vbCrLf & "Want to save to .bin?"}, said.ToArray)
                   Assert.Equal(6144, New IO.FileInfo("pack.bin").Length)
                   Assert.Equal(before, Disc.Read(f.UserPath.Text, 1320, 2048 * 70))
                   Assert.Equal(Tuple.Create(1320, 6144), Disc.Table(f.UserPath.Text)(5))
                   ' The free space runs from the target to the next file there: 1390 lies between files 6 and 7,
                   ' 200000 after every file.
                   For Each target In {1390, 200000}
                       ' 1390 is past file 6's one sector at 1384 and before file 7 at 1448.
                       ' 200000 is past file 1143 at 1000 + 64 × 1143 = 74152.
                       f.importSector.Text = target.ToString
                       Assert.Equal({"Imported 1 files in 5 - 6144 bytes"}, Ui.Click(f.importToBin, Path.GetFullPath("0005_01_1_0"), "OK").ToArray)
                       Assert.Equal(Tuple.Create(target, 6144), Disc.Table(f.UserPath.Text)(5))
                   Next
                   f.EngRadio.Checked = True
                   ' The English image is refused before any file dialog.
                   Assert.Equal({"YOU CAN IMPORT ONLY IN USER ISO!!!"}, Ui.Click(f.importToBin, "OK").ToArray)
               End Sub)
    End Sub

    ''' <summary>A pack of count one-byte data entries (IDs 0, 1, …), all in sector 0.</summary>
    Private Shared Function SmallEntries(count As Integer) As Byte()
        ' Each one-byte entry is 8 + 1 = 9 bytes, padded to 12, so entry i starts at 12 × i. Up to
        ' 170 of them fit in one sector.
        Return Pack(Enumerable.Range(0, count).Select(Function(i) Entry(1, 0, CShort(i), {CByte(i)})).ToArray)
    End Function

    <Fact>
    Public Sub ImportToSelectedBinRewritesThePointerTablesOfItsCdFile()
        Ui.Run(Sub()
                   Dim f = Ui.Main()
                   Dim d = StandardDisc(f.UserPath.Text)
                   ' Files 1, 73, 74 and 92 are made large enough to hold the pointer tables
                   ' checked below.
                   d.Put(1, New Byte(409999) {})
                   d.Put(73, New Byte(19999) {})
                   d.Put(74, New Byte(19999) {})
                   d.Put(92, New Byte(109999) {})
                   ' File 4's 153 entries and file 77's 150 all lie in sector 0.
                   d.Put(4, SmallEntries(153))
                   d.Put(77, SmallEntries(150))
                   d.Put(90, StandardPack())
                   d.Put(1075, StandardPack())
                   d.Put(1113, StandardPack())
                   Ui.Click(f.ReadCDFileTable)
                   ' Each import replaces entry 1 of the selected file with four 7s behind an
                   ' 8-byte header, 12 bytes in all.
                   Dim import = Function(cd As Integer)
                                    f.CDFileList.SelectedIndex = cd
                                    Dim name = cd.ToString("D4") & "_01_1_0"
                                    File.WriteAllBytes(name, {7, 7, 7, 7})
                                    Return Ui.Click(f.importToBin, Path.GetFullPath(name), "OK").Single
                                End Function
                   ' Reads offset + 8 bytes from the start of a file's current sector and keeps
                   ' the last 8.
                   Dim bytesAt = Function(file As Integer, offset As Integer) Disc.Read(f.UserPath.Text, Disc.Table(f.UserPath.Text)(file).Item1, offset + 8).Skip(offset).Select(Function(b) CInt(b)).ToArray

                   ' 1113: 8 bytes an entry at 1284 of sector 225: offset in sector, sector, size (less 8 uncompressed).
                   import(1113)
                   Dim t = Disc.Read(f.UserPath.Text, 225, 4096)
                   ' Row 1: entry 1 sits at offset 20, after entry 0's 18 bytes padded to 4. Its
                   ' size of 12 less the header is 4.
                   Assert.Equal({20, 0, 0, 0, 4, 0, 0, 0}, t.Skip(1284 + 8).Take(8).Select(Function(b) CInt(b)).ToArray)
                   ' Row 5: the RLE2 image stays at offset 0 of sector 2 with its full 23 bytes.
                   Assert.Equal({0, 0, 2, 0, 23, 0, 0, 0}, t.Skip(1284 + 5 * 8).Take(8).Select(Function(b) CInt(b)).ToArray)
                   ' 90: the same table in file 92 at 104592.
                   import(90)
                   ' Row 3, the first CLUT, stores 48 − 8 = 40.
                   Assert.Equal({24, 0, 1, 0, 40, 0, 0, 0}, bytesAt(92, 104592 + 3 * 8))
                   ' 1075: file 1 at &H62720, an entry from the third on: offset, sector, sectors + 3.
                   import(1075)
                   ' Only the first six bytes are compared: offset 24 and sector 1 as Int16s, then
                   ' 3.
                   Assert.Equal({24, 0, 1, 0, 3, 0}, bytesAt(1, &H62720 + 2 * 8).Take(6).ToArray)
                   ' 77: files 73 and 74 hold one entry each of the 150.
                   import(77)
                   ' Entry 2 of file 77 stays at 2 × 12 = 24 in sector 0, because the new entry 1
                   ' is also 12 bytes.
                   Assert.Equal({24, 0, 0, 0, 1, 0, 1, 0}, bytesAt(73, &H3FC4 + 2 * 8))
                   Assert.Equal({24, 0, 0, 0, 1, 0, 1, 0}, bytesAt(74, &H3B10 + 2 * 8))
                   ' 4: file 1 at &H60C9C, one entry for every three: sector sum and count.
                   import(4)
                   Assert.Equal({0, 0, 3, 0, 3, 0, 3, 0}, bytesAt(1, &H60C9C + 8))
               End Sub)
    End Sub

    <Fact>
    Public Sub ImportPngReplacesImageEntriesAsTheSourceWasEncoded()
        Ui.Run(Sub()
                   Dim f = MainWithPack()
                   f.CreateBinDirCheck.Checked = False
                   ' Exported and imported back, the 4-bit image is unchanged.
                   f.SelBinFiles.SelectedIndex = 2
                   Ui.Click(f.PngExport)
                   ' Exporting the 4-bit picture and importing it back must leave all 6144 bytes
                   ' of the pack as built.
                   Dim said = Ui.Click(f.PNGimport, Path.GetFullPath("0005_02_1_5_clut0_U.png"), "OK")
                   Assert.Equal({"Imported 1 images in 5 - 6144 bytes"}, said.ToArray)
                   Assert.Equal(StandardPack(), Disc.Read(f.UserPath.Text, 1320, 6144))
                   ' An edited 8-bit image, rows filtered as editors do, goes into the RLE2 entry.
                   Dim pixels As Byte() = {3, 4, 2, 1, 3, 3, 4, 4}
                   ' The indices are 3 4 2 1 and 3 3 4 4, four to a row. Indices 1 to 4 name the
                   ' same colours in this PNG palette and in CLUT 9.
                   File.WriteAllBytes("0005_05_2_8.png", Png.Indexed(4, {Black, Red, Green, Blue, White, Red}, pixels, 0, 3))
                   f.Imp8bit.Checked = True
                   Ui.Click(f.PNGimport, Path.GetFullPath("0005_05_2_8.png"), "OK")
                   Reselect(f, 5)
                   Assert.StartsWith("2:8 : IMAGE, x0y0w2h2 : RLE2", f.SelBinFiles.Items(5))
                   f.SelBinFiles.SelectedIndex = 5
                   ' Drawn through CLUT 9, 3 is Blue, 4 White, 2 Green and 1 Red.
                   Assert.Equal({Blue, White, Green, Red}, Enumerable.Range(0, 4).Select(Function(x) Pixel(f, x, 0)).ToArray)
                   Assert.Equal({Blue, Blue, White, White}, Enumerable.Range(0, 4).Select(Function(x) Pixel(f, x, 1)).ToArray)
                   ' 16-bit: the colours of any PNG, 5 bits a channel.
                   Using bmp As New Bitmap(2, 2)
                       ' Dropping the low 3 bits turns 255 into 31, as with 248, so pure red,
                       ' green and blue match the fixture colours. 8, 16 and 24 become 1, 2 and 3.
                       bmp.SetPixel(0, 0, Color.FromArgb(255, 0, 0)) : bmp.SetPixel(1, 0, Color.FromArgb(0, 255, 0))
                       bmp.SetPixel(0, 1, Color.FromArgb(0, 0, 255)) : bmp.SetPixel(1, 1, Color.FromArgb(8, 16, 24))
                       bmp.Save("0005_07_2_10.png", Imaging.ImageFormat.Png)
                   End Using
                   f.imp16bit.Checked = True
                   Ui.Click(f.PNGimport, Path.GetFullPath("0005_07_2_10.png"), "OK")
                   Reselect(f, 5)
                   ' The whole entry is compared, so ID, x, y, w and h must survive the import as
                   ' well as the colours.
                   Assert.Equal(Image(0, 10, 0, 0, 2, 2, Clut(Red, Green, Blue, Color.FromArgb(8, 16, 24))), f.binFile(7).Bytes)
               End Sub)
    End Sub

    <Fact>
    Public Sub ImportPngRewritesThePointerTableAndRefusesAnotherFilesImage()
        Ui.Run(Sub()
                   Dim f = Ui.Main()
                   Dim d = StandardDisc(f.UserPath.Text)
                   ' File 1123 holds two blank 4-bit pictures and then a CLUT. File 1119 is made
                   ' large enough for the table checked below.
                   d.Put(1123, Pack(Image(0, 5, 0, 0, 2, 2, New Byte(7) {}), Image(0, 6, 0, 0, 2, 2, New Byte(7) {}), Image(0, 7, 0, 480, 16, 1, Clut16(Red))))
                   d.Put(1119, New Byte(60000 - 1) {})
                   Ui.Click(f.ReadCDFileTable)
                   f.CDFileList.SelectedIndex = 1123
                   ' Two pictures at once, filtered as editors do.
                   File.WriteAllBytes("1123_00_0_5.png", Png.Indexed(8, {Black, Red, Green, Blue}, {1, 1, 1, 1, 2, 2, 2, 2, 3, 3, 3, 3, 0, 0, 0, 0}, 1, 4))
                   File.WriteAllBytes("1123_01_0_6.png", Png.Indexed(8, {Black, Red, Green, Blue}, {0, 1, 2, 3, 0, 1, 2, 3, 3, 2, 1, 0, 3, 2, 1, 0}, 0, 2))
                   ' Both PNGs are given in one quoted list, and each replaces the entry its name
                   ' gives.
                   Ui.Click(f.PNGimport, """" & Path.GetFullPath("1123_00_0_5.png") & """ """ & Path.GetFullPath("1123_01_0_6.png") & """", "OK")
                   Reselect(f, 1123)
                   ' The indices 1 1 1 1 2 2 2 2 and 3 3 3 3 0 0 0 0 pack two to a byte, low
                   ' nibble first: 11 11 22 22 33 33 00 00.
                   Assert.Equal(Image(0, 5, 0, 0, 2, 2, {&H11, &H11, &H22, &H22, &H33, &H33, 0, 0}), f.binFile(0).Bytes)
                   ' The pair 0 1 gives 10 and 2 3 gives 32. In reverse, 3 2 gives 23 and 1 0
                   ' gives 01.
                   Assert.Equal(Image(0, 6, 0, 0, 2, 2, {&H10, &H32, &H10, &H32, &H23, &H1, &H23, &H1}), f.binFile(1).Bytes)
                   ' The table of 1119 at &HDBDC: the second picture at offset 24 of sector 0, 24 bytes less 8.
                   Dim t = Disc.Read(f.UserPath.Text, Disc.Table(f.UserPath.Text)(1119).Item1, 60000)
                   ' Picture 1 follows picture 0's 16 + 8 = 24 bytes. Its size field holds 24 − 8
                   ' = 16.
                   Assert.Equal({24, 0, 0, 0, 16, 0, 0, 0}, t.Skip(&HDBDC + 8).Take(8).Select(Function(b) CInt(b)).ToArray)
                   ' A first row filtered Up, Average or Paeth has zeros above it.
                   For Each first As Byte In {2, 3, 4}
                       ' Whichever filter the first row uses, the expected bytes are the same, so
                       ' each filter must decode against a row of zeros.
                       File.WriteAllBytes("1123_00_0_5.png", Png.Indexed(8, {Black, Red, Green, Blue}, {1, 2, 3, 0, 1, 2, 3, 0, 3, 3, 2, 2, 1, 1, 0, 0}, first))
                       Ui.Click(f.PNGimport, Path.GetFullPath("1123_00_0_5.png"), "OK")
                       Reselect(f, 1123)
                       ' The pairs (1,2) and (3,0) give 21 03, twice. The pairs (3,3), (2,2),
                       ' (1,1) and (0,0) give 33 22 11 00.
                       Assert.Equal(Image(0, 5, 0, 0, 2, 2, {&H21, &H3, &H21, &H3, &H33, &H22, &H11, 0}), f.binFile(0).Bytes)
                   Next
                   File.WriteAllBytes("0005_02_1_5.png", {})
                   Dim said = Ui.Click(f.PNGimport, Path.GetFullPath("0005_02_1_5.png"), "OK")
                   ' The 0005 prefix does not match the selected file 1123.
                   Assert.StartsWith("Select File From CD and Proper file to import! IDs not equal!", said.Single)
                   f.EngRadio.Checked = True
                   Assert.Equal({"YOU CAN IMPORT ONLY IN USER ISO!!!"}, Ui.Click(f.PNGimport, Path.GetFullPath("0005_02_1_5.png"), "OK").ToArray)
               End Sub)
    End Sub

    <Fact>
    Public Sub GetNewFreeSectorProposesASectorPastTheLastFile()
        Ui.Run(Sub()
                   Dim f = Ui.Main()
                   Dim d = StandardDisc(f.UserPath.Text)
                   ' File 3's 5000 bytes take three sectors, 200000 to 200002, the last used on
                   ' the disc. The proposal is ten sectors past the last one.
                   d.Put(3, New Byte(5000 - 1) {}, 200000)
                   Ui.Click(f.ReadCDFileTable)
                   Ui.Click(f.getFreeSector)
                   Assert.Equal("200012", f.importSector.Text)
               End Sub)
    End Sub

    <Fact>
    Public Sub RealocateDownMovesEveryFileAfterTheSelectedOne()
        Ui.Run(Sub()
                   Dim f = MainWithPack()
                   Dim before = Disc.Table(f.UserPath.Text)
                   Dim six = Enumerable.Range(0, 3000).Select(Function(i) CByte(i Mod 9 + 1)).ToArray
                   ' File 6 gets 3000 bytes that no empty sector holds, so its move can be seen.
                   Disc.Write(f.UserPath.Text, before(6).Item1, six)
                   f.CDFileList.SelectedIndex = 4
                   f.RawSectorImport.Text = "100"
                   ' The designer keeps this test job's button hidden.
                   Assert.Equal({"REALLOCATE COMPLETE 8-O SUCCESSFULLY"}, Ui.ClickHidden(f.RawToSectorImport, "OK").ToArray)
                   Dim after = Disc.Table(f.UserPath.Text)
                   ' Files 0 to 4 keep their place, and every file after the selected one moves
                   ' down by 100 sectors.
                   Assert.Equal(before.Take(5), after.Take(5))
                   Assert.Equal(before.Skip(5).Select(Function(t) Tuple.Create(t.Item1 + 100, t.Item2)), after.Skip(5))
                   ' The pack moved onto file 6's old sectors, and file 6 past them.
                   Assert.Equal(StandardPack(), Disc.Read(f.UserPath.Text, 1420, 6144))
                   ' 1384 + 100 = 1484, and only file 6's first sector is compared.
                   Assert.Equal(six.Take(2048), Disc.Read(f.UserPath.Text, 1484, 2048))
                   f.RawSectorImport.Text = "ten"
                   ' A count that is not a number is refused with a prompt.
                   Assert.Equal({"Enter sector count"}, Ui.ClickHidden(f.RawToSectorImport, "OK").ToArray)
                   f.RawSectorImport.Text = "10"
                   f.CDFileList.SelectedIndex = -1
                   ' With no file selected, the button does nothing and shows nothing.
                   Assert.Empty(Ui.ClickHidden(f.RawToSectorImport))
                   f.EngRadio.Checked = True
                   StandardDisc(f.EngISOPath.Text)
                   Ui.Click(f.ReadCDFileTable)
                   f.CDFileList.SelectedIndex = 4
                   Assert.Equal({"YOU CAN REALLOCATE ONLY USER ISO!!!"}, Ui.ClickHidden(f.RawToSectorImport, "OK").ToArray)
                   ' The refused move on the English image leaves the user table as the first move
                   ' left it.
                   Assert.Equal(after, Disc.Table(f.UserPath.Text))
               End Sub)
    End Sub

    <Fact>
    Public Sub ExportShadowDiscEndWritesShadowBinAtSector278075()
        Ui.Run(Sub()
                   Dim f = MainWithPack()
                   Dim shadow = Enumerable.Range(0, 10000).Select(Function(i) CByte(i Mod 13 + 1)).ToArray
                   File.WriteAllBytes("SHADOW.BIN", shadow)
                   Ui.Click(f.SaveShadowDisc)
                   ' SHADOW.BIN from the current folder goes unchanged into the user image from
                   ' the fixed sector 278075.
                   Assert.Equal(shadow, Disc.Read(f.UserPath.Text, 278075, 10000))
               End Sub)
    End Sub
End Class
