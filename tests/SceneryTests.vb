''' <summary>
''' Covers the scenery tab's export and import buttons against a user image prepared through Disc.
''' MainWithScenery writes the same pack into every scenery file, rewrites the CD file table and has
''' the form read it, so the buttons find the files. The tests then check the unpacked and repacked
''' files in the WorkDir folders, and the sectors and sizes that import writes back into the image's
''' table. Unpacked runs the program's own unrle over a slice of a pack, so the new text can be
''' compared as plain ASCII.
''' </summary>
Public Class SceneryTests
    ''' <summary>
    ''' A scenery pack: eight data entries, then (entry 8, 18 bytes) the RLE text that unpacks to
    ''' "ABCABCABC", then the entries given.
    ''' </summary>
    Private Shared Function SceneryPack(ParamArray after As Byte()()) As Byte()
        ' The tests below rely on everything before entry 8 taking the first 96 bytes of the
        ' result.
        Return Pack(Enumerable.Range(0, 8).Select(Function(i) Entry(1, 0, CShort(i), {CByte(i), 1, 2, 3})).Concat({Entry(1, 2, 8, {2, 65, 66, 67, 131, 2}, 9)}).Concat(after).ToArray)
    End Function

    ''' <summary>The main window with the scenery packs in CD files 181-577 and 1112-1117 of the user image, its table read.</summary>
    Private Shared Function MainWithScenery() As renbeRel.Form1
        Dim f = Ui.Main()
        Dim d As New Disc(f.UserPath.Text)
        ' Range(181, 397) covers files 181 to 577 and Range(1112, 6) covers 1112 to 1117, 403
        ' files in all.
        For Each i In Enumerable.Range(181, 397).Concat(Enumerable.Range(1112, 6))
            ' Each file's table size is set to one 2048-byte sector.
            d.Sizes(i) = 2048
            Disc.Write(d.Path, d.Sectors(i), SceneryPack())
        Next
        ' The table must be on disc before the form reads it below.
        d.WriteTable()
        f.TabControl1.SelectedTab = f.TabPage1
        Ui.Click(f.ReadCDFileTable)
        f.TabControl1.SelectedTab = f.TabPage6
        Return f
    End Function

    Private Shared Function Unpacked(packed As Byte()) As Byte()
        ' A new rleTools is made on each call, so no state carries between unpackings.
        Return New renbeRel.rleTools().Unrle(packed).ToArray
    End Function

    <Fact>
    Public Sub ExportAllSceneryUnpacksEntry8OfEachFile()
        Ui.Run(Sub()
                   Dim f = Ui.Main()
                   f.TabControl1.SelectedTab = f.TabPage6
                   ' Without a loaded image the export only asks for one.
                   Assert.Equal({"Please,Select And Load ISO"}, Ui.Click(f.Export181577, "OK").ToArray)
                   f = MainWithScenery()
                   Dim folder = f.WorkDir.Text & "0181_ALL_SCENERY\"
                   Assert.Equal({"EXPORTED TO " & folder}, Ui.Click(f.Export181577, "OK").ToArray)
                   Assert.True(Directory.Exists(f.WorkDir.Text & "0181_ALL_SCENERY"))
                   ' Both ends of the range are checked; the names carry the four-digit file
                   ' number and entry 08.
                   Assert.Equal("ABCABCABC", File.ReadAllText(folder & "0181_08_0_8_U"))
                   Assert.Equal("ABCABCABC", File.ReadAllText(folder & "0577_08_0_8_U"))
               End Sub)
    End Sub

    <Fact>
    Public Sub MakePacksWithNewSceneryAndMassImportThem()
        Ui.Run(Sub()
                   Dim f = MainWithScenery()
                   ' File 200 has an entry after the text: the new text is followed by its own padding only.
                   Dim entry9 = Entry(1, 0, 9, {9, 9, 9, 9})
                   ' In this image, file n starts at sector 1000 + 64 * n, so file 200 sits at
                   ' sector 13800.
                   Disc.Write(f.UserPath.Text, 1000 + 64 * 200, SceneryPack(entry9))
                   ' File 201: entry 9 after a gap, in the next sector; the new text ends on a sector's end.
                   Dim gapped(2047) As Byte
                   ' The 96 bytes before the text and its 18 bytes come to 114; Take(116) keeps
                   ' two more, bytes 116-119 stay zero, and entry 9 starts at byte 120.
                   SceneryPack().Take(116).ToArray.CopyTo(gapped, 0)
                   entry9.CopyTo(gapped, 120)
                   Disc.Write(f.UserPath.Text, 1000 + 64 * 201, gapped)
                   Dim longText(1923) As Byte
                   Dim random As New Random(5)
                   random.NextBytes(longText)
                   Dim folder = f.WorkDir.Text & "0181_ALL_SCENERY\"
                   Directory.CreateDirectory(folder & "Processing")
                   ' Only files 200 and 201 get a translation; every other file keeps its pack.
                   File.WriteAllText(folder & "Processing/0200_08_0_8_U.txt.TRNSL", "NEW SCENERY TEXT")
                   File.WriteAllBytes(folder & "Processing/0201_08_0_8_U.txt.TRNSL", longText)
                   Assert.Equal({"Export Done"}, Ui.Click(f.Export181RUS, "OK").ToArray)
                   Dim raw = folder & "TRANSLATED_RAW\"
                   Assert.Equal(SceneryPack(), File.ReadAllBytes(raw & "0181_orig.bin"))
                   ' A file with no translation gets an _orig.bin copy of its pack but no
                   ' _rus.bin.
                   Assert.False(File.Exists(raw & "0181_rus.bin"))
                   Dim pack = File.ReadAllBytes(raw & "0200_rus.bin")
                   Assert.Equal(SceneryPack().Take(96), pack.Take(96))
                   Assert.Equal("NEW SCENERY TEXT", System.Text.Encoding.ASCII.GetString(Unpacked(pack.Skip(96).ToArray)))
                   Dim textSize = BitConverter.ToInt32(pack, 96 + 4)
                   ' Entry 9 follows the text rounded up to 4 bytes: a size of 13 would put it at
                   ' 96 + 16.
                   Assert.Equal(entry9, pack.Skip(96 + ((textSize + 3) \ 4) * 4).Take(entry9.Length))
                   Dim gappedPack = File.ReadAllBytes(raw & "0201_rus.bin")
                   ' The size at byte 100 of the text entry makes it end exactly at 2048, so entry
                   ' 9 opens a second sector and the pack is 4096 bytes.
                   Assert.Equal(2048, 96 + BitConverter.ToInt32(gappedPack, 96 + 4))
                   Assert.Equal(entry9, gappedPack.Skip(2048).Take(entry9.Length))
                   Assert.Equal(4096, gappedPack.Length)

                   ' Laid out one after another from file 181's sector; the pack of 200 with them.
                   ' Under Mono the packs' backslash names are files beside that folder: into it they go.
                   Dim raws = Directory.GetFiles(".").Where(Function(p) p.Contains("TRANSLATED_RAW\")).ToList
                   Directory.CreateDirectory(raw)
                   For Each p In raws
                       ' Substring(raw.Length) strips the folder prefix from the file name; where
                       ' backslash separates directories, no such names exist and the loop does
                       ' nothing.
                       File.Move(p, raw & "/" & Path.GetFileName(p).Substring(raw.Length))
                   Next
                   Assert.Equal({"Files Imported"}, Ui.Click(f.SceneryImport, "OK").ToArray)
                   Dim table = Disc.Table(f.UserPath.Text)
                   Dim first = 1000 + 64 * 181
                   ' File 181 keeps its sector, and its one-sector size.
                   Assert.Equal(Tuple.Create(first, 2048), table(181))
                   ' 201's pack takes two sectors.
                   Assert.Equal(Tuple.Create(first + 397, 2048), table(577))
                   ' File 200 comes 19 files after 181 and before 201, so no extra sector shifts
                   ' it.
                   Assert.Equal(pack, Disc.Read(f.UserPath.Text, first + 19, 2048))
               End Sub)
    End Sub

    <Fact>
    Public Sub MassImportStopsBeforeFile578AndKeepsWhatMoved()
        Ui.Run(Sub()
                   Dim f = Ui.Main()
                   f.TabControl1.SelectedTab = f.TabPage6
                   ' Import refuses to run before the CD file table has been read.
                   Assert.Equal({"PLEASE READ CD FILES FIRST!"}, Ui.Click(f.SceneryImport, "OK").ToArray)
                   Dim d As New Disc(f.UserPath.Text)
                   Dim first = d.Sectors(181)
                   ' Putting file 578 50 sectors after 181 leaves the scenery files far less room
                   ' than they need.
                   d.Sectors(578) = first + 50
                   d.WriteTable()
                   Dim raw = f.WorkDir.Text & "0181_ALL_SCENERY\TRANSLATED_RAW\"
                   Directory.CreateDirectory(raw)
                   For i = 181 To 577
                       ' Each file is filled with its number Mod 256, so a sector's bytes show
                       ' which file landed there.
                       File.WriteAllBytes(raw & "/" & i.ToString("D4") & "_orig.bin", Enumerable.Repeat(CByte(i Mod 256), 2048).ToArray)
                   Next
                   f.TabControl1.SelectedTab = f.TabPage1
                   Ui.Click(f.ReadCDFileTable)
                   f.TabControl1.SelectedTab = f.TabPage6
                   ' Files 181-229 take sectors first to first + 48, and the message names 230,
                   ' which keeps its old sector; each message box needs its own OK.
                   Assert.Equal({"!!!OVERLOAD at file 230", "Files Imported"}, Ui.Click(f.SceneryImport, "OK", "OK").ToArray)
                   Dim table = Disc.Table(f.UserPath.Text)
                   Assert.Equal(Tuple.Create(first + 48, 2048), table(229))
                   Assert.Equal(d.Sectors(230), table(230).Item1)
                   Assert.Equal(Enumerable.Repeat(CByte(229), 2048), Disc.Read(f.UserPath.Text, first + 48, 2048))
                   ' An _orig.bin keeps its raw size: 3000 bytes take two sectors.
                   File.WriteAllBytes(raw & "/0181_orig.bin", Enumerable.Repeat(CByte(181), 3000).ToArray)
                   Assert.Equal({"!!!OVERLOAD at file 229", "Files Imported"}, Ui.Click(f.SceneryImport, "OK", "OK").ToArray)
                   table = Disc.Table(f.UserPath.Text)
                   ' 3000 bytes need two sectors, so every later file shifts by one and the
                   ' overload now comes one file earlier.
                   Assert.Equal(Tuple.Create(first, 3000), table(181))
                   Assert.Equal(first + 2, table(182).Item1)
               End Sub)
    End Sub

    <Fact>
    Public Sub MakePacks1112To1117ReplaceTheLastEntryAndWriteThePointers()
        Ui.Run(Sub()
                   Dim f = MainWithScenery()
                   Dim folder = f.WorkDir.Text & "1112_ALL_CITIES_SCRIPTS"
                   Directory.CreateDirectory(folder)
                   File.WriteAllText(folder & "/1113_city.TRNSL", "CITY TEXT")
                   Assert.Equal({"Export Done"}, Ui.Click(f.Export1112RUS, "OK").ToArray)
                   Dim raw = folder & "\TRANSLATED_RAW\"
                   Assert.Equal(SceneryPack(), File.ReadAllBytes(raw & "1112_orig.bin"))
                   Dim pack = File.ReadAllBytes(raw & "1113_rus.bin")
                   Assert.Equal("CITY TEXT", System.Text.Encoding.ASCII.GetString(Unpacked(pack.Skip(96).ToArray)))
                   Dim pointers = File.ReadAllBytes(raw & "1113.pointers")
                   Assert.Equal(9 * 8, pointers.Length)
                   ' Eight bytes an entry for nine entries; entry 8's pair at byte 64 starts with
                   ' the text's offset, 96.
                   Assert.Equal({96, 0, 0, 0}, pointers.Skip(64).Take(4).Select(Function(b) CInt(b)).ToArray)
                   ' The second value is the text size rounded up to 4: a size of 13 gives 13 + 3
                   ' = 16, and a size of 16 stays 16.
                   Assert.Equal(BitConverter.ToInt32(pack, 96 + 4) + (4 - BitConverter.ToInt32(pack, 96 + 4) Mod 4) Mod 4, BitConverter.ToInt32(pointers, 68))
               End Sub)
    End Sub
End Class
