''' <summary>
''' Drives the script tab of the main form through Ui.Run: each test writes resource files built by
''' the Scripts module into the working directory, clicks a button, answers each message box with
''' the given strings, and compares the text or bytes that come out. Export tests check the text
''' against Exported, the expected head of a two-dialog Resource. Import tests feed that text back
''' and check the rebuilt bytes. Input files are written before each click because the handlers read
''' them from disk, and the English file is the _E of the same name.
''' </summary>
Public Class ScriptTests
    ''' <summary>
    ''' Exported text is read back in code page 1251, the same encoding Packed uses for characters.
    ''' </summary>
    Private Shared ReadOnly Cp1251 As System.Text.Encoding = System.Text.Encoding.GetEncoding(1251)

    ''' <summary>
    ''' Expected head of an export of a two-dialog Resource. The INIT line is its six header words:
    ''' 96 = 24 + 72, the script table at 96 + 8 * 2 = 112 and the text at 112 + 4 * 2 = 120. The 72
    ''' character bytes 0 to 71 appear as 18 little-endian Int32 values. Each pointer pair is 19
    ''' (&amp;H13) and a table slot (112, 116). The script data are the starts 0 and 20, where 20 =
    ''' 8 + 6 + 6 is the length of the first dialog of TwoDialogs. The closing empty string leaves a
    ''' trailing CrLf.
    ''' </summary>
    Private Shared ReadOnly Exported As String = Lines(
        "-----INIT SECTION", "7,24,1,96,112,120",
        "-----CHARACTER DATA SECTION", String.Join(",", Enumerable.Range(0, 18).Select(Function(i) BitConverter.ToInt32(New Byte() {CByte(4 * i), CByte(4 * i + 1), CByte(4 * i + 2), CByte(4 * i + 3)}, 0))),
        "-----POINTERS DATA SECTION", "19,112,19,116",
        "-----SCRIPT DATA SECTION", "0,20",
        "-----TEXT SECTION", "")

    ''' <summary>
    ''' SelExportCript takes the chosen _J file and its _E twin. It writes each English line as a
    ''' "\\ " line above its dialog, with a line of 51 backslashes between dialogs.
    ''' </summary>
    <Fact>
    Public Sub SelectExportScriptWritesTextWithTheEnglishLines()
        Ui.Run(Sub()
                   Dim f = Ui.Main()
                   f.TabControl1.SelectedTab = f.TabPage6
                   File.WriteAllBytes("0182_0_8_J", TwoDialogs())
                   File.WriteAllBytes("0182_0_8_E", TwoEnglishDialogs())
                   ' Ui.Click answers the file dialog with the path and the result box with "OK",
                   ' and returns the texts shown.
                   Assert.Equal({"Success! Exported 1 file(s)"}, Ui.Click(f.SelExportCript, Path.GetFullPath("0182_0_8_J"), "OK").ToArray)
                   Dim separator = New String("\"c, 51)
                   ' The English bytes "Hello", 01, "HiBye" split at the starts 0 and 8, so dialog
                   ' 0 becomes two English lines cut at the 01 byte. In the Japanese text, 01 11
                   ' gives a new line and 1D 12 0B 00 gives [col=yellow]. The same end bytes give
                   ' [EOD] on the first dialog and [EOF] on the last.
                   Assert.Equal(Exported & Lines(separator, "\\ Hello", "\\ Hi", "[0]", "Hello", "Hi[EOD]", separator, "\\ Bye", "[1]", "[col=yellow]Bye[EOF]", ""),
                                File.ReadAllText("0182_0_8_J.txt", Cp1251))
                   ' An English file of another count of dialogs: nothing is written.
                   File.WriteAllBytes("0183_0_8_J", TwoDialogs())
                   File.WriteAllBytes("0183_0_8_E", Resource(System.Text.Encoding.ASCII.GetBytes("Hello"), 0))
                   ' Two "OK" answers are queued; only the first box's text is checked.
                   Dim said = Ui.Click(f.SelExportCript, Path.GetFullPath("0183_0_8_J"), "OK", "OK")
                   Assert.Equal("Error parsing text! Eng and jap dialogs doesnt have same count!!! 1 vs 2", said(0))
                   ' A count mismatch leaves no text file behind.
                   Assert.False(File.Exists("0183_0_8_J.txt"))
               End Sub)
    End Sub

    ''' <summary>
    ''' ExportBtn takes the paths typed into InputJfile and InputEfile instead of asking for a file,
    ''' and writes the text beside the Japanese file with a .txt suffix.
    ''' </summary>
    <Fact>
    Public Sub ExportUsesTheEnglishFileOnlyWhenTheBoxIsChecked()
        Ui.Run(Sub()
                   Dim f = Ui.Main()
                   f.TabControl1.SelectedTab = f.TabPage6
                   File.WriteAllBytes("scene_J", TwoDialogs())
                   File.WriteAllBytes("scene_E", TwoEnglishDialogs())
                   f.InputJfile.Text = Path.GetFullPath("scene_J")
                   f.InputEfile.Text = Path.GetFullPath("scene_E")
                   ' The designer keeps this group's controls disabled.
                   Ui.ClickHidden(f.ExportBtn)
                   ' UseEnglish starts checked, so the first click already includes the English
                   ' comment lines.
                   Assert.Contains("\\ Hello" & vbCrLf & "\\ Hi" & vbCrLf & "[0]", File.ReadAllText("scene_J.txt", Cp1251))
                   f.UseEnglish.Checked = False
                   Ui.ClickHidden(f.ExportBtn)
                   ' Unchecked, the same file is overwritten with only the Japanese dialogs: no
                   ' separator lines and no English lines.
                   Assert.Equal(Exported & Lines("[0]", "Hello", "Hi[EOD]", "[1]", "[col=yellow]Bye[EOF]", ""), File.ReadAllText("scene_J.txt", Cp1251))
               End Sub)
    End Sub

    ''' <summary>
    ''' ImportTXT turns an exported .txt back into a script named after the text plus .TRNSL;
    ''' NewTextMODE chooses how plain characters are encoded.
    ''' </summary>
    <Fact>
    Public Sub ImportTxtBuildsTheScriptAgainInBothModes()
        Ui.Run(Sub()
                   Dim f = Ui.Main()
                   f.TabControl1.SelectedTab = f.TabPage6
                   File.WriteAllBytes("0182_0_8_J", TwoDialogs())
                   File.WriteAllBytes("0182_0_8_E", TwoEnglishDialogs())
                   Ui.Click(f.SelExportCript, Path.GetFullPath("0182_0_8_J"), "OK")
                   Dim said = Ui.Click(f.ImportTXT, Path.GetFullPath("0182_0_8_J.txt"), "OK")
                   Assert.Equal({"Success! Converted 1 file(s)" & vbCrLf & "Overall Dialogs Count: 2" & vbCrLf & "Overall Lines Count: 1"}, said.ToArray)
                   ' In the new mode the round trip is exact: the rebuilt file equals TwoDialogs
                   ' byte for byte, header and tables included.
                   Assert.Equal(TwoDialogs(), File.ReadAllBytes("0182_0_8_J.txt.TRNSL"))
                   ' The old mode writes every character as a word of its own.
                   f.NewTextMODE.Checked = False
                   Ui.Click(f.ImportTXT, Path.GetFullPath("0182_0_8_J.txt"), "OK")
                   ' In the old mode "Hello" becomes five 2-byte words (10 bytes) instead of the
                   ' 8-byte packed run, so the first dialog grows from 20 to 10 + 6 + 6 = 22
                   ' bytes.
                   Dim text = "Hello".SelectMany(Function(c) {CByte(AscW(c)), CByte(0)}).Concat({1, &H11, &H48, 0, &H69, 0}).Concat(EndOfDialog).ToArray
                   Dim translated = File.ReadAllBytes("0182_0_8_J.txt.TRNSL")
                   ' Offset 116 is the second script-table slot (the table starts at 112), so the
                   ' second dialog's start moves from 20 to 22.
                   Assert.Equal(22, BitConverter.ToInt32(translated, 116))
                   ' The text still begins at 120, after the header, the character record and both
                   ' tables.
                   Assert.Equal(text, translated.Skip(120).Take(22).ToArray)
                   ' A file without one of its section headers.
                   File.WriteAllText("broken.txt", File.ReadAllText("0182_0_8_J.txt", Cp1251).Replace("-----POINTERS DATA SECTION", "-----POINTERS"), Cp1251)
                   said = Ui.Click(f.ImportTXT, Path.GetFullPath("broken.txt"), "OK", "OK")
                   Assert.Equal("File not valid (no pointers section)", said(0))
                   Assert.False(File.Exists("broken.txt.TRNSL"))
               End Sub)
    End Sub

    ''' <summary>
    ''' MenuTXTConvert writes each line of the menu text as one entry of a .bin beside the text,
    ''' with an offset table ahead of the entries.
    ''' </summary>
    <Fact>
    Public Sub MenuTextsBecomeMenuFiles()
        Ui.Run(Sub()
                   Dim f = Ui.Main()
                   f.TabControl1.SelectedTab = f.TabPage6
                   File.WriteAllText("menu.txt", Lines("Ab^", "C>"), Cp1251)
                   Dim said = Ui.Click(f.MenuTXTConvert, Path.GetFullPath("menu.txt"), "OK")
                   Assert.Equal({"SAVED " & Path.GetFullPath("menu.txt") & ".bin"}, said.ToArray)
                   ' Characters become 2-byte words. Here "^" becomes 06 11, ">" becomes 05 12 00
                   ' 00 1E 12 00 00, and each entry closes with 01 11 03 11, so the entries are 10
                   ' and 14 bytes long.
                   Dim first = {&H41, 0, &H62, 0, 6, &H11, 1, &H11, 3, &H11}
                   Dim second = {&H43, 0, 5, &H12, 0, 0, &H1E, &H12, 0, 0, 1, &H11, 3, &H11}
                   ' The RLE header holds the whole size; offsets count from the count word.
                   Assert.Equal({1, 0, 0, 0, 44, 0, 0, 0, 2, 0, 0, 0, 12, 0, 0, 0, 22, 0, 0, 0}.Concat(first).Concat(second).ToArray,
                                File.ReadAllBytes("menu.txt.bin").Select(Function(b) CInt(b)).ToArray)
                   ' Unchecking addRLEheader drops only the first eight bytes; the count, offsets
                   ' and entries stay the same.
                   f.addRLEheader.Checked = False
                   Ui.Click(f.MenuTXTConvert, Path.GetFullPath("menu.txt"), "OK")
                   Assert.Equal({2, 0, 0, 0, 12, 0, 0, 0, 22, 0, 0, 0}.Concat(first).Concat(second).ToArray,
                                File.ReadAllBytes("menu.txt.bin").Select(Function(b) CInt(b)).ToArray)
               End Sub)
    End Sub

    ''' <summary>
    ''' ConfigMenuTxt writes the config menu's .bin, and SecondMenuSegment chooses between two
    ''' encodings of the same lines.
    ''' </summary>
    <Fact>
    Public Sub ConfigMenuTextsBecomeMenuFiles()
        Ui.Run(Sub()
                   Dim f = Ui.Main()
                   f.TabControl1.SelectedTab = f.TabPage6
                   File.WriteAllText("config.txt", Lines("Sound", "[4370]*X"), Cp1251)
                   Ui.Click(f.ConfigMenuTxt, Path.GetFullPath("config.txt"), "OK")
                   ' A plain line is one packed run (FF pads it); a line with codes is words and an end.
                   Assert.Equal({2, 0, 0, 0, 12, 0, 0, 0, 20, 0, 0, 0, 5, &H20, &H53, &H6F, &H75, &H6E, &H64, &HFF, &H12, &H11, &H58, 0, 1, &H11, 3, &H11},
                                File.ReadAllBytes("config.txt.bin").Select(Function(b) CInt(b)).ToArray)
                   ' The second segment: a red dot, each part a run, the parts on lines of their own.
                   f.SecondMenuSegment.Checked = True
                   File.WriteAllText("config.txt", Lines("On*Off"), Cp1251)
                   Ui.Click(f.ConfigMenuTxt, Path.GetFullPath("config.txt"), "OK")
                   ' With one entry, its offset is 8. "On" is the even run 02 20 4F 6E and "Off"
                   ' is 03 20 4F 66 66 padded with 00, each followed by 01 11. The bytes 06 11 01
                   ' 11 03 11 close the entry.
                   Assert.Equal({1, 0, 0, 0, 8, 0, 0, 0, 5, &H12, 0, 0, &H1E, &H12, 0, 0, 2, &H20, &H4F, &H6E, 1, &H11, 3, &H20, &H4F, &H66, &H66, 0, 1, &H11, 6, &H11, 1, &H11, 3, &H11},
                                File.ReadAllBytes("config.txt.bin").Select(Function(b) CInt(b)).ToArray)
               End Sub)
    End Sub

    ''' <summary>
    ''' Eight header bytes of a contact script. The seventh byte is where the 2-byte pointer table
    ''' that follows ends, so Header(12) leaves room for two pointers at 8 and 10. CByte keeps the
    ''' end within 0–255.
    ''' </summary>
    Private Shared Function Header(tableEnd As Integer) As Byte()
        Return {9, 9, 9, 9, 8, 0, CByte(tableEnd), 0}
    End Function

    ''' <summary>
    ''' ExportContact exports every _J/_E pair in the 1075 folder; ConvertContactScript builds a
    ''' .ContTRNSL from one translated text.
    ''' </summary>
    <Fact>
    Public Sub ContactScriptsExportAndConvert()
        Ui.Run(Sub()
                   Dim f = Ui.Main()
                   f.TabControl1.SelectedTab = f.TabPage6
                   Dim folder = ExportDir(f) & "1075_Battle_Contacts"
                   Directory.CreateDirectory(folder)
                   ' Four pairs: two Japanese entries (words, 03 11 ends one), their English (bytes, 03 ends one, and
                   ' a third entry), each pair's English its own. Written out of name order, the _J in another order
                   ' than the _E.
                   For Each n In {3, 1, 4, 2}
                       ' The Japanese pointers are 0 and 10: A 00 B 00 01 11 C 00 03 11 is ten
                       ' bytes, followed by D 00 03 11.
                       File.WriteAllBytes(Path.Combine(folder, "000" & n & "_J"), Header(12).Concat({0, 0, 10, 0, &H41, 0, &H42, 0, 1, &H11, &H43, 0, 3, &H11, &H44, 0, 3, &H11}).ToArray)
                   Next
                   For Each n In {2, 4, 1, 3}
                       ' The English pointers are 0, 8 and 13. "Hello", 01, the digit and 03 make
                       ' eight bytes; "Bye", the digit and 03 make five more.
                       File.WriteAllBytes(Path.Combine(folder, "000" & n & "_E"), Header(14).Concat({0, 0, 8, 0, 13, 0}).Concat(System.Text.Encoding.ASCII.GetBytes("Hello" & Chr(1) & n & Chr(3) & "Bye" & n & Chr(3) & "X" & Chr(3))).ToArray)
                   Next
                   ' Eight is four files times the two Japanese pointers. The third English entry,
                   ' "X", has no Japanese dialog and is not exported.
                   Assert.Equal({"Converted 8 dialogs!"}, Ui.Click(f.ExportContact, "OK").ToArray)
                   Dim separator = New String("\"c, 51)
                   For n = 1 To 4
                       Dim exported = File.ReadAllText(folder & "\Processing\Back\000" & n & "_J_exp.txt", Cp1251)
                       ' The first line lists the header and pointer table up to the table end.
                       ' These English lines carry no space after "\\". Each file shows its own
                       ' digit, so each _J was paired with the _E of the same number. The bytes 03
                       ' 11 are written as [311].
                       Assert.Equal(Lines("9,9,9,9,8,0,12,0,0,0,10,0", separator, "\\Hello", "\\" & n, "[0]", "AB", "C[311]", separator, "\\Bye" & n, "[1]", "D[311]", ""), exported)
                   Next

                   ' Translated: both entries the same text, stored once; pointers into the dialogs. [man] is the
                   ' male sign's tag, as the export writes it.
                   File.WriteAllText("0001_tr.txt", Lines("9,9,9,9,8,0,12,0,0,0,10,0", separator, "\\Hello", "[0]", "[man]Hi there[311]", separator, "\\Bye", "[1]", "[man]Hi there[311]", ""), Cp1251)
                   Dim said = Ui.Click(f.ConvertContactScript, Path.GetFullPath("0001_tr.txt"), "OK")
                   Assert.Equal({"Success! Converted 1 file(s)" & vbCrLf & "Overall Dialogs Count: 2" & vbCrLf & "Overall Lines Count: 0"}, said.ToArray)
                   ' Both dialogs hold the same text, so both pointers are 0 and the text is
                   ' stored once. [man] becomes 6E 09, "Hi there" becomes an 8-character run with
                   ' no pad, and 03 11 follows.
                   Assert.Equal(Header(12).Concat({0, 0, 0, 0, &H6E, 9}).Concat(Packed("Hi there")).Concat({3, &H11}).ToArray, File.ReadAllBytes("0001_tr.txt.ContTRNSL"))
                   ' A dialog number out of order stops; a count of pointers unlike the table's is reported.
                   File.WriteAllText("0002_tr.txt", Lines("9,9,9,9,8,0,12,0,0,0,10,0", separator, "[0]", "A[311]", separator, "[5]", "B[311]", ""), Cp1251)
                   ' [5] after [0] breaks the sequence, so the conversion stops and writes
                   ' nothing.
                   said = Ui.Click(f.ConvertContactScript, Path.GetFullPath("0002_tr.txt"), "OK", "OK")
                   Assert.Equal("Error in pointers! ID 5", said(0))
                   Assert.False(File.Exists("0002_tr.txt.ContTRNSL"))
                   ' A table ending at 10 holds one pointer while the text has two dialogs.
                   File.WriteAllText("0003_tr.txt", Lines("9,9,9,9,8,0,10,0,0,0", separator, "[0]", "A[311]", separator, "[1]", "B[311]", ""), Cp1251)
                   said = Ui.Click(f.ConvertContactScript, Path.GetFullPath("0003_tr.txt"), "OK", "OK")
                   Assert.Equal(Path.GetFullPath("0003_tr.txt") & vbCrLf & "Pointers dsn't Match :( " & vbCrLf & "1 <> 2", said(0))
                   ' Unlike the sequence error, this mismatch still writes the file: the header as
                   ' given, then both texts, with single letters as 2-byte words.
                   Assert.Equal({9, 9, 9, 9, 8, 0, 10, 0, 0, 0, &H41, 0, 3, &H11, &H42, 0, 3, &H11}, File.ReadAllBytes("0003_tr.txt.ContTRNSL").Select(Function(b) CInt(b)).ToArray)
               End Sub)
    End Sub

    ''' <summary>
    ''' Summon_Export writes one text per _U/_E pair; Convert_Summon rebuilds each .txt placed in
    ''' the Processing folder.
    ''' </summary>
    <Fact>
    Public Sub SummonTextsExportAndConvert()
        Ui.Run(Sub()
                   Dim f = Ui.Main()
                   f.TabControl1.SelectedTab = f.TabPage6
                   Dim folder = ExportDir(f) & "0077_Summon_Text"
                   Directory.CreateDirectory(folder)
                   ' Four pairs, each with its own English, written out of name order, the _U in another order than the _E.
                   For Each n In {3, 1, 4, 2}
                       ' The bytes 06 11 02 11 03 11 close each text and are exported as [END623].
                       File.WriteAllBytes(Path.Combine(folder, "000" & n & "_U"), {&H41, 0, &H42, 0, 1, &H11, &H43, 0, 6, &H11, 2, &H11, 3, &H11})
                   Next
                   For Each n In {2, 4, 1, 3}
                       File.WriteAllBytes(Path.Combine(folder, "000" & n & "_E"), System.Text.Encoding.ASCII.GetBytes("Hello" & n & Chr(3)))
                   Next
                   Assert.Equal({"Converted 4 dialogs!"}, Ui.Click(f.Summon_Export, "OK").ToArray)
                   For n = 1 To 4
                       Dim exported = File.ReadAllText(folder & "\Processing\Back\000" & n & "_U_exp.txt", Cp1251)
                       Assert.Equal(Lines(New String("\"c, 51), "\\Hello" & n, "[0]", "AB", "C[END623]", ""), exported)
                   Next

                   ' The export already made this folder; CreateDirectory does nothing when the
                   ' folder exists.
                   Dim processing = folder & "\Processing\"
                   Directory.CreateDirectory(processing)
                   File.WriteAllText(Path.Combine(processing, "0003.txt"), Lines("\\Hello", "[0]", "AB", "C[END623]", ""), Cp1251)
                   ' Only the result box is answered; the input is the .txt placed in Processing.
                   Dim said = Ui.Click(f.Convert_Summon, "OK")
                   Assert.Equal({"Success! Converted 1 file(s)" & vbCrLf & "Overall Dialogs Count: 1"}, said.ToArray)
                   ' The "\\" line is not written. "AB" becomes the run 02 20 41 42, the single
                   ' "C" becomes the word 43 00, and [END623] becomes its three end words again.
                   Assert.Equal({2, &H20, &H41, &H42, 1, &H11, &H43, 0, 6, &H11, 2, &H11, 3, &H11}, File.ReadAllBytes(Path.Combine(processing, "0003.txt.SummonTRNSL")).Select(Function(b) CInt(b)).ToArray)
               End Sub)
    End Sub

    ''' <summary>
    ''' ExportDUNGScripts cuts twelve resources out of CD file 92 at fixed places and pairs each
    ''' with the English image's bytes at the same place.
    ''' </summary>
    <Fact>
    Public Sub ExportDungScriptsWritesTheTwelveScriptsOfFile92()
        Ui.Run(Sub()
                   Dim f = Ui.Main()
                   Dim places = {107704, 107936, 108164, 108516, 108872, 109224, 109580, 109932, 110288, 110612, 112592, 112836}
                   Dim sizes = {232, 232, 352, 356, 352, 356, 352, 356, 324, 336, 244, 244}
                   ' 113080 bytes reach exactly the end of the last script: 112836 + 244.
                   Dim user(113079) As Byte, english(113079) As Byte
                   For k = 0 To 11
                       ' Each script is exactly sizes(k) bytes. A one-dialog Resource has a
                       ' 108-byte head (24 + 72 + 8 + 4). The run adds 2 + (size − 116) with no
                       ' pad, since every size is even, and EndOfDialog adds 6.
                       Dim j = Resource(Packed(New String("A"c, sizes(k) - 116)).Concat(EndOfDialog).ToArray, 0)
                       Dim e = Resource(System.Text.Encoding.ASCII.GetBytes(New String("e"c, sizes(k) - 108)), 0)
                       Array.Copy(j, 0, user, places(k), j.Length)
                       Array.Copy(e, 0, english, places(k), e.Length)
                   Next
                   Dim d = StandardDisc(f.UserPath.Text)
                   d.Put(92, user)
                   Dim de As New Disc(f.EngISOPath.Text)
                   de.Put(92, english)
                   f.TabControl1.SelectedTab = f.TabPage6
                   Ui.Click(f.ExportDUNGScripts)
                   For k = 0 To 11
                       Dim text = File.ReadAllText(ExportDir(f) & "0092_DUNG_SCRIPTS\" & k.ToString("D4") & ".txt", Cp1251)
                       ' With one dialog, the table sits at 96 + 8 = 104 and the text at 108.
                       Assert.StartsWith("-----INIT SECTION" & vbCrLf & "7,24,1,96,104,108", text)
                       ' The table's script 1 runs 4 bytes into script 2, whose header then ends its text.
                       If k = 1 Then Continue For
                       Assert.EndsWith(Lines("\\ " & New String("e"c, sizes(k) - 108), "[0]", New String("A"c, sizes(k) - 116) & "[EOF]", ""), text)
                   Next
               End Sub)
    End Sub

    ''' <summary>A gzip member as the PSP packs hold them: the file name stored in its header.</summary>
    Private Shared Function GZip(name As String, data As Byte()) As Byte()
        ' The header is 1F 8B, method 8 (deflate), flag 8 (a file name follows), a zero time,
        ' extra flags 0 and OS 3. The name is NUL-terminated, and the trailer holds the
        ' little-endian CRC-32 and length of the uncompressed data.
        Dim member As New List(Of Byte) From {&H1F, &H8B, 8, 8, 0, 0, 0, 0, 0, 3}
        member.AddRange(System.Text.Encoding.ASCII.GetBytes(name))
        member.Add(0)
        Using packed As New MemoryStream
            ' leaveOpen True keeps the MemoryStream readable after the DeflateStream is disposed,
            ' and that dispose flushes the last block before ToArray.
            Using deflate As New IO.Compression.DeflateStream(packed, IO.Compression.CompressionMode.Compress, True)
                deflate.Write(data, 0, data.Length)
            End Using
            member.AddRange(packed.ToArray)
        End Using
        Dim crc As New Ionic.Crc.CRC32
        crc.SlurpBlock(data, 0, data.Length)
        member.AddRange(BitConverter.GetBytes(crc.Crc32Result))
        member.AddRange(BitConverter.GetBytes(data.Length))
        Return member.ToArray
    End Function

    <Fact>
    Public Sub UnpackEventBinExportsTheTextBlockOfEachEvent()
        Ui.Run(Sub()
                   Dim f = Ui.Main()
                   ' The PSP folders stand beside the image folder, named after the Japanese image.
                   Dim jap = f.JapISOPath.Text
                   Dim unpack = jap.Substring(0, jap.IndexOf("PSX\") + 4) & jap.Substring(jap.LastIndexOf("\") + 1).Replace(".bin", " USA") & "\PSP_GAME\USRDIR\pack\unpack\"
                   ' Each event: a 48-byte header with nine block sizes, 16-aligned blocks; the ninth is a script.
                   Dim script = TwoDialogs()
                   Dim header(47) As Byte
                   For b = 0 To 7
                       ' The first four header bytes stay zero. The eight block sizes go at 4
                       ' through 32, and the script's size goes at 36.
                       BitConverter.GetBytes(4).CopyTo(header, 4 + 4 * b)
                   Next
                   BitConverter.GetBytes(script.Length).CopyTo(header, 4 + 4 * 8)
                   ' Each 4-byte block is padded to 16 bytes, so the script starts at 48 + 8 × 16
                   ' = 176.
                   Dim body = header.Concat(Enumerable.Range(0, 8).SelectMany(Function(b) New Byte(15) {})).Concat(script).ToArray
                   Dim members = Enumerable.Range(0, 397).Select(Function(i) GZip("EV" & i.ToString("D7"), body)).ToList
                   Dim eventBin As New List(Of Byte)
                   ' event.bin opens with 397 start/end Int32 pairs, 3176 bytes, so the first
                   ' member starts at 3176 and each member ends where the next begins.
                   Dim place = 397 * 8
                   For Each m In members
                       eventBin.AddRange(BitConverter.GetBytes(place))
                       eventBin.AddRange(BitConverter.GetBytes(place + m.Length))
                       place += m.Length
                   Next
                   eventBin.AddRange(members.SelectMany(Function(m) m))
                   File.WriteAllBytes(unpack & "event.bin", eventBin.ToArray)
                   f.TabControl1.SelectedTab = f.TabPage7
                   ' Output names hold the member index, the index plus 181 (0 → 181, 396 → 577)
                   ' and the gzip name; the text has no English lines.
                   Assert.Equal({"EXPORTED"}, Ui.Click(f.PSP_UNPACK_EVENT_BIN, "OK").ToArray)
                   Dim expected = Exported & Lines("[0]", "Hello", "Hi[EOD]", "[1]", "[col=yellow]Bye[EOF]", "")
                   Assert.Equal(expected, File.ReadAllText(unpack & "Event\0000_181_EV0000000.txt", Cp1251))
                   Assert.Equal(expected, File.ReadAllText(unpack & "Event\0396_577_EV0000396.txt", Cp1251))
               End Sub)
    End Sub
End Class
