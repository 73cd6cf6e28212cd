''' <summary>
''' Drives the program's tool windows through the Ui module the way a user would. Each Fact first
''' builds the files a window reads: a font and translated scripts, a shop text table in the three
''' disc images, dungeon records, or a scene pack. It then opens the window from the main form's
''' sixth tab, clicks its buttons, and checks what it shows, the message boxes it raises and the
''' bytes and files it writes. Every test runs inside Ui.Run, so relative names such as "empty",
''' "settings" or "dungeon.bin" land in a fresh working directory. Within a test, the files must
''' exist before the window opens or Load is clicked.
''' </summary>
Public Class WindowTests
    ''' <summary>
    ''' Returns the single open T after the click; Single throws if the click opened none or another
    ''' T is still open, which is why the dungeon test closes its editor before opening it again.
    ''' </summary>
    Private Shared Function Open(Of T As Form)(button As Button) As T
        Ui.Click(button)
        Return Application.OpenForms.OfType(Of T).Single
    End Function

    ''' <summary>
    ''' The script viewer's files: its 12x12 font, where glyph H has the first pixel of its first row,
    ''' and in its folder two scripts, each window of two pages: a1 of two windows (yellow H, then Hi,
    ''' which ends where the next window begins; Hello, then Bye) and b2 of one (Other, then More).
    ''' Returns the folder.
    ''' </summary>
    Private Shared Function ViewerFiles(f As renbeRel.Form1) As String
        ' VB bounds are inclusive, so this is 1152 + 4608 + 1 = 5761 bytes; the one set byte sits
        ' at 1152 + 18 × 72 = 2448, the spot the summary gives as glyph H's first pixel.
        Dim font(1152 + 18 * 256) As Byte
        font(1152 + 18 * &H48) = 1
        File.WriteAllBytes(ExportDir(f) & "0059_00_0_0_U", font)
        ' Under Mono the backslashes stay inside one directory name, so the "/" used below is what
        ' places the scripts in that directory.
        Dim folder = f.WorkDir.Text & "0181_ALL_SCENERY\Processing"
        Directory.CreateDirectory(folder)
        Dim pageBreak = New Byte() {6, &H11, 2, &H11}
        ' The first window of a1; the yellow of its glyph is what the colour checks further down
        ' expect.
        Dim first = New Byte() {&H1D, &H12, 11, 0}.Concat(Packed("H")).Concat(pageBreak).Concat(Packed("Hi")).ToArray
        Dim second = Packed("Hello").Concat(pageBreak).Concat(Packed("Bye")).Concat(EndOfDialog).ToArray
        ' The offsets passed after the data mark where each window begins: 0 and first.Length for
        ' a1's two windows, only 0 for b2's single one.
        File.WriteAllBytes(folder & "/a1.TRNSL", Resource(first.Concat(second).ToArray, 0, first.Length))
        File.WriteAllBytes(folder & "/b2.TRNSL", Resource(Packed("Other").Concat(pageBreak).Concat(Packed("More")).Concat(EndOfDialog).ToArray, 0))
        Return folder
    End Function

    <Fact>
    Public Sub ScriptViewerDrawsTheWindowsOfEachTranslatedScript()
        Ui.Run(Sub()
                   Dim f = Ui.Main()
                   ViewerFiles(f)
                   ' The button must be on the shown tab; PerformClick ignores a button that
                   ' cannot be selected, so Ui.Click would otherwise do nothing.
                   f.TabControl1.SelectedTab = f.TabPage6
                   Dim v = Open(Of renbeRel.ScriptCheck)(f.ScriptView)
                   Assert.Equal("f:  1 / 2", v.CurFileText.Text)
                   ' ">>" through the first file's windows and pages, then on to the second file's first window, at its first page.
                   Dim firstIsA = v.CurFileName.Text.EndsWith("a1.TRNSL")
                   ' From window 1, page 1: a1 needs 4 clicks (p2, window 2 p1, p2, next file) and
                   ' b2 needs 2 (p2, next file) to reach the other script.
                   For k = 1 To If(firstIsA, 4, 2)
                       Ui.Click(v.NxDial)
                   Next
                   ' If a1 came first, the second file is b2 with one window that opens on
                   ' "Other"; otherwise it is a1 with two windows that opens on "H".
                   Assert.Equal({"f:  2 / 2", "w:  1 / " & If(firstIsA, "1", "2"), If(firstIsA, "Other", "H")}, {v.CurFileText.Text, v.CurrentDial.Text, v.DemoText.Text})
                   ' "GO" to the file whose name holds the id.
                   v.IDsrch.Text = "a1"
                   Ui.Click(v.srch)
                   Assert.EndsWith("a1.TRNSL", v.CurFileName.Text)
                   Assert.Equal("w:  1 / 2", v.CurrentDial.Text)
                   ' Yellow glyph, its shadow one pixel right and down, 3 screen pixels a pixel.
                   Dim surface = CType(v.PictureBox1.Image, Bitmap)
                   ' Each font pixel covers a 3×3 block, so the glyph's first pixel fills 12–14;
                   ' the shadow block one pixel right and down fills 15–17, which contains
                   ' (16,16).
                   Assert.Equal(Color.FromArgb(230, 230, 74).ToArgb, surface.GetPixel(12, 12).ToArgb)
                   Assert.Equal(Color.FromArgb(49, 49, 24).ToArgb, surface.GetPixel(16, 16).ToArgb)
                   ' Each window continues on a second page.
                   Ui.Click(v.NxDial)
                   Assert.Equal({"w:  1 / 2", "Hi"}, {v.CurrentDial.Text, v.DemoText.Text})
                   Ui.Click(v.NxDial)
                   Assert.Equal({"w:  2 / 2", "Hello"}, {v.CurrentDial.Text, v.DemoText.Text})
                   ' PressKey does not go through Act, so a dialog this key opened would only fail
                   ' the test at the next Click.
                   Ui.PressKey(v, Keys.Add)
                   Assert.Equal({"w:  2 / 2", "Bye"}, {v.CurrentDial.Text, v.DemoText.Text})
                   ' After the last window of a file, the next file (or the first window again on the last).
                   Dim a = v.CurFileText.Text
                   Ui.Click(v.NxDial)
                   ' With a1 as file 1, the next file is b2 and shows "1 / 1"; with a1 last, the
                   ' viewer wraps to a1's first window and shows "1 / 2".
                   Assert.Equal("w:  1 / " & If(a = "f:  1 / 2", "1", "2"), v.CurrentDial.Text)
                   Ui.Click(v.prevDial)
                   Ui.Click(v.NxFile)
                   ' Two NxFile steps over two scripts return to the script in a, which shows that
                   ' the file list wraps.
                   Ui.Click(v.NxFile)
                   Assert.Equal(a, v.CurFileText.Text)
                   Ui.Click(v.PrevFile)
                   Assert.NotEqual(a, v.CurFileText.Text)
                   v.IDsrch.Text = "zz"
                   ' The "OK" answer closes the message box; Click returns the texts it read, here
                   ' just the one.
                   Assert.Equal({"File not found :("}, Ui.Click(v.srch, "OK").ToArray)
                   ' A relative name, so it is created inside Ui.Run's temporary working
                   ' directory.
                   Directory.CreateDirectory("empty")
                   v.Dir.Text = "empty"
                   Assert.Equal({"No TRNSL files in init directory!"}, Ui.Click(v.FilesLoad, "OK").ToArray)
               End Sub)
    End Sub

    <Fact>
    Public Sub ScriptViewerOpensTheScriptInTheEditor()
        Ui.Run(Sub()
                   Dim f = Ui.Main()
                   Dim folder = ViewerFiles(f)
                   ' The editor's stand-in, where the program looks for the editor.
                   Dim editor = "C:\Program Files (x86)\Notepad++\Notepad++.exe"
                   File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "editor.sh"), editor)
                   ' Marks the copy executable so the program can start it as the editor.
                   Process.Start("chmod", "+x """ & editor & """").WaitForExit()
                   f.TabControl1.SelectedTab = f.TabPage6
                   Dim v = Open(Of renbeRel.ScriptCheck)(f.ScriptView)
                   v.IDsrch.Text = "a1"
                   Ui.Click(v.srch)
                   Ui.Click(v.Editor)
                   Dim waited = 0
                   ' The editor runs as a separate process; this polls for at most 101 sleeps of
                   ' 50 ms (about 5 s) for its output file.
                   Do Until File.Exists("editor-opened.txt") OrElse waited > 100
                       Threading.Thread.Sleep(50)
                       waited += 1
                   Loop
                   ' A short extra wait so the file is completely written before it is read.
                   Threading.Thread.Sleep(100)
                   ' The editor is expected to get the script path with no extension, and the file
                   ' ends with a line feed.
                   Assert.Equal(folder & "/a1" & vbLf, File.ReadAllText("editor-opened.txt"))
               End Sub)
    End Sub

    ''' <summary>A text table at offset 100 of CD file 63: three strings, their offsets from 100.</summary>
    Private Shared Function ShopFile(english As Boolean) As Byte()
        Dim file(4095) As Byte
        Dim table As New List(Of Byte)
        ' The leading 3 matches the three strings; 16, 30 and 40 are their offsets from 100, with
        ' 16 being the size of these four ints.
        For Each v In {3, 16, 30, 40}
            table.AddRange(BitConverter.GetBytes(v))
        Next
        If english Then
            ' "Buy" plus its end byte is 4 bytes, and 10 zeros bring it to 14, so the next string
            ' starts at 16 + 14 = 30.
            table.AddRange(System.Text.Encoding.ASCII.GetBytes("Buy" & Chr(3)).Concat(New Byte(9) {}))
            ' 5 bytes plus 5 zeros make 10, putting the third string at 40.
            table.AddRange(System.Text.Encoding.ASCII.GetBytes("Sell" & Chr(3)).Concat(New Byte(4) {}))
            table.AddRange(System.Text.Encoding.ASCII.GetBytes("Man" & Chr(5) & Chr(3)))
        Else
            table.AddRange(Packed("Buy").Concat({1, &H11, 6, &H11, 1, &H11, 3, &H11}))
            table.AddRange(Packed("Sell").Concat({1, &H11, 3, &H11}))
            table.AddRange({&H6E, 9, &H41, 0, 3, &H11})
        End If
        table.CopyTo(file, 100)
        ' A call that Patch rewrites: jal 80019300.
        BitConverter.GetBytes(&HC0064C0).CopyTo(file, 200)
        Return file
    End Function

    Private Shared Function Cells(e As renbeRel.StringsOffsetEditorvb, column As Integer) As String()
        ' CStr of an empty cell gives Nothing, which is what the template-load test expects for
        ' the third row.
        Return e.DataGridView1.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(column).Value)).ToArray
    End Function

    Private Shared Function OffsetEditor(f As renbeRel.Form1) As renbeRel.StringsOffsetEditorvb
        For Each imagePath In {f.UserPath.Text, f.EngISOPath.Text, f.JapISOPath.Text}
            ' Only the English image gets the ASCII table; the user and Japanese images get the
            ' packed one.
            StandardDisc(imagePath).Put(63, ShopFile(imagePath = f.EngISOPath.Text))
        Next
        f.TabControl1.SelectedTab = f.TabPage6
        Dim e = Open(Of renbeRel.StringsOffsetEditorvb)(f.OffsetEditorBtn)
        e.FileID.Text = "0063"
        e.Offset.Text = "100"
        Return e
    End Function

    <Fact>
    Public Sub OffsetEditorReadsTheTableInEachModeAndSavesItBack()
        Ui.Run(Sub()
                   Dim f = Ui.Main()
                   Dim e = OffsetEditor(f)
                   Ui.Click(e.LoadBtn)
                   ' Column 1 holds the user image's text and column 2 the English image's; simple
                   ' mode shows the third user string as empty.
                   Assert.Equal({"Buy", "Sell", ""}, Cells(e, 1))
                   Assert.Equal({"Buy", "Sell", "Man[5]"}, Cells(e, 2))
                   Assert.Equal({"Offset Table: 16", "Text Size: 30", "OverAll: 46"}, {e.OffSz.Text, e.TxtSz.Text, e.Allsz.Text})
                   e.LineModeComplex.Checked = True
                   Ui.Click(e.LoadBtn)
                   Assert.Equal({"Buy[END]", "Sell[end]", "[man]A[END311]"}, Cells(e, 1))
                   e.OnlyCodes_Mode.Checked = True
                   Ui.Click(e.LoadBtn)
                   Assert.Equal("[man][4100][END311]", Cells(e, 1)(2))
                   e.OnlyCodes_Mode.Checked = False
                   e.LineModeSimple.Checked = True
                   Ui.Click(e.LoadBtn)
                   ' An edit recounts the size of the text.
                   e.DataGridView1.CurrentCell = e.DataGridView1.Rows(1).Cells(1)
                   e.DataGridView1.BeginEdit(False)
                   e.DataGridView1.EditingControl.Text = "Sold"
                   e.DataGridView1.EndEdit()
                   Assert.Equal("Your text sz: 12", e.YourTxtSz.Text)
                   Assert.Equal({"Succesfully Saved!"}, Ui.Click(e.SaveBtn, "OK").ToArray)
                   Dim saved = Disc.Read(f.UserPath.Text, Disc.Table(f.UserPath.Text)(63).Item1, 4096)
                   ' Each user string is saved as a length byte, &H20 and its letters: "Buy" takes
                   ' 5 bytes plus a zero (6), so "Sold" starts at 16 + 6 = 22 and the empty third
                   ' string at 22 + 6 = 28. That gives the 12 counted above.
                   Assert.Equal({3, 0, 0, 0, 16, 0, 0, 0, 22, 0, 0, 0, 28, 0, 0, 0, 3, &H20, &H42, &H75, &H79, 0, 4, &H20, &H53, &H6F, &H6C, &H64},
                                saved.Skip(100).Take(28).Select(Function(b) CInt(b)).ToArray)
                   e.DataGridView1.Rows(0).Cells(1).Value = New String("x"c, 40)
                   Assert.Equal({"SIZE EXCEED! 64"}, Ui.Click(e.SaveBtn, "OK").ToArray)
                   ' The refused save leaves the disc file byte for byte unchanged.
                   Assert.Equal(saved, Disc.Read(f.UserPath.Text, Disc.Table(f.UserPath.Text)(63).Item1, 4096))
                   ' A '#' line ends with the code 00 10, which complex mode reads as one code word.
                   e.DataGridView1.Rows(0).Cells(1).Value = "#Hi"
                   Ui.Click(e.SaveBtn, "OK")
                   e.LineModeComplex.Checked = True
                   Ui.Click(e.LoadBtn)
                   ' Row 1 has no end code of its own, so reading runs on into "Sold" and stops at
                   ' its [END311].
                   Assert.Equal({"Hi[0010]Sold[END311]", "Sold[END311]", "[END311]"}, Cells(e, 1))
                   ' A control character, such as a tab, ends a run and is left out.
                   e.DataGridView1.Rows(1).Cells(1).Value = "A" & vbTab & "B"
                   Ui.Click(e.SaveBtn, "OK")
                   ' In complex mode the code words in a row are written as they stand and none is
                   ' added. Row 1 becomes H,0,i,0,0,&H10 followed by "Sold" (14 bytes, 16 to 30).
                   ' Row 2's A and B take 4 bytes with the tab dropped. Row 3's 3,&H11 sits at 34.
                   Assert.Equal({3, 0, 0, 0, 16, 0, 0, 0, 30, 0, 0, 0, 34, 0, 0, 0, &H48, 0, &H69, 0, 0, &H10, 4, &H20, &H53, &H6F, &H6C, &H64, 3, &H11, &H41, 0, &H42, 0, 3, &H11},
                                Disc.Read(f.UserPath.Text, Disc.Table(f.UserPath.Text)(63).Item1, 4096).Skip(100).Take(36).Select(Function(b) CInt(b)).ToArray)
                   e.FileID.Text = "shop"
                   Assert.Equal({"FILE ID IS NOT NUMERIC!"}, Ui.Click(e.LoadBtn, "OK").ToArray)
                   e.FileID.Text = "63"
                   e.Offset.Text = "here"
                   Assert.Equal({"FILE OFFSET IS NOT NUMERIC!"}, Ui.Click(e.LoadBtn, "OK").ToArray)
               End Sub)
    End Sub

    <Fact>
    Public Sub OffsetEditorKeepsSettingsAndTextsInItsFolders()
        Ui.Run(Sub()
                   Dim f = Ui.Main()
                   Dim e = OffsetEditor(f)
                   ' Windows-style separators, so under Mono this whole string is part of file
                   ' names rather than a folder path.
                   Dim editor = ExportDir(f) & "0063_SHOPS_CODE\EDITOR\"
                   Assert.Equal({"Enter name!"}, Ui.Click(e.SaveSettings, "OK").ToArray)
                   e.SetName.Text = "shop"
                   Ui.Click(e.SaveSettings)
                   Assert.Equal("shop", File.ReadAllText(editor & "0063_100_shop.txt"))
                   ' Under Mono the settings' backslash name is one file: a copy in a folder of its own is loaded.
                   Directory.CreateDirectory("settings")
                   File.Copy(editor & "0063_100_shop.txt", "settings/0063_100_shop.txt")
                   e.SetName.Text = ""
                   e.FileID.Text = "1"
                   ' The extra argument is typed into the open-file dialog that LoadSettings
                   ' shows.
                   Ui.Click(e.LoadSettings, Path.GetFullPath("settings/0063_100_shop.txt"))
                   Assert.Equal({"shop", "0063", "100"}, {e.SetName.Text, e.FileID.Text, e.Offset.Text})
                   ' Loading the settings also loads the table they name.
                   Assert.Equal({"Buy", "Sell", ""}, Cells(e, 1))
                   Ui.Click(e.tempSave)
                   Ui.Click(e.EngSave)
                   ' One CRLF-ended line per row of column 1, including the empty third row.
                   Assert.Equal("Buy" & vbCrLf & "Sell" & vbCrLf & vbCrLf, File.ReadAllText(editor & "TEMP_TEXT\0063_100_shop_TEMP_TEXT.txt"))
                   Assert.Equal("Buy" & vbCrLf & "Sell" & vbCrLf & "Man[5]" & vbCrLf, File.ReadAllText(editor & "TEMP_TEXT\0063_100_shop_ENG_TEXT.txt"))
                   File.WriteAllText("settings/temp.txt", "Sale" & vbCrLf & "Buy back")
                   Ui.Click(e.tempLoad, Path.GetFullPath("settings/temp.txt"))
                   ' The file has two lines, so the third row's cell is left empty.
                   Assert.Equal({"Sale", "Buy back", Nothing}, Cells(e, 1))
               End Sub)
    End Sub

    <Fact>
    Public Sub OffsetEditorPatchesTheTextRoutineCallOnce()
        Ui.Run(Sub()
                   Dim f = Ui.Main()
                   Dim e = OffsetEditor(f)
                   e.patchFileID.Text = "63"
                   e.patchOffset.Text = "200"
                   ' The patch reads the call at file offset 200 and checks its target before
                   ' rewriting it.
                   Assert.Equal({"Succesfull patched."}, Ui.Click(e.PatchFileBtn, "OK").ToArray)
                   ' The new word &H0C024000 keeps the jal opcode; its target field &H24000
                   ' shifted left by 2 gives &H90000, i.e. 80090000.
                   Assert.Equal({0, &H40, 2, &HC}, Disc.Read(f.UserPath.Text, Disc.Table(f.UserPath.Text)(63).Item1, 4096).Skip(200).Take(4).Select(Function(b) CInt(b)).ToArray)
                   ' A second click finds the call already pointing at the new target and does not
                   ' change it.
                   Assert.Equal({"Already patched with 80090000! ;)"}, Ui.Click(e.PatchFileBtn, "OK").ToArray)
                   e.patchOffset.Text = "204"
                   ' Offset 204 holds zeros, not the expected jal.
                   Assert.Equal({"Wrong 80019300 call!"}, Ui.Click(e.PatchFileBtn, "OK").ToArray)
                   e.patchFileID.Text = "file"
                   Assert.Equal({"FILE ID IS NOT NUMERIC!"}, Ui.Click(e.PatchFileBtn, "OK").ToArray)
               End Sub)
    End Sub

    ''' <summary>An RLE entry (type 1) that holds data as literal runs of up to 128 bytes.</summary>
    Private Shared Function Literals(data As Byte()) As Byte()
        Dim body As New List(Of Byte)
        ' Each run is at most 128 bytes and is preceded by its length minus 1: 300 bytes become
        ' runs of 128, 128 and 44 with headers 127, 127 and 43.
        For start = 0 To data.Length - 1 Step 128
            Dim run = data.Skip(start).Take(128).ToArray
            body.Add(CByte(run.Length - 1))
            body.AddRange(run)
        Next
        Return Entry(1, 2, 0, body.ToArray, data.Length)
    End Function

    ''' <summary>A dungeon record: a title, at &amp;H58 the place of its 32-byte entries (status, text).</summary>
    Private Shared Function Dungeon(english As Boolean, title As String) As Byte()
        ' A 160-byte record: title at 0, entries at &H60 and &H80, 32 bytes apart, each a status
        ' byte with its text 2 bytes after it.
        Dim record(&H9F) As Byte
        Dim put = Sub(place As Integer, text As String)
                      ' User text gets a length byte and &H20 in front; English text is plain
                      ' ASCII.
                      Dim bytes = If(english, System.Text.Encoding.ASCII.GetBytes(text), New Byte() {CByte(text.Length), &H20}.Concat(System.Text.Encoding.ASCII.GetBytes(text)).ToArray)
                      bytes.CopyTo(record, place)
                  End Sub
        put(0, title)
        ' The pointer at &H58 gives &H60, where the first entry starts.
        BitConverter.GetBytes(&H60).CopyTo(record, &H58)
        record(&H60) = If(english, 2, 1)
        put(&H62, If(english, "Chamber", "Room"))
        record(&H80) = If(english, 3, 0)
        If english Then put(&H82, "Exit")
        Return Pack(Literals(record))
    End Function

    Private Shared Function Rows(e As renbeRel.DungeonEditor) As String()
        Return e.DataGridView1.Rows.Cast(Of DataGridViewRow).Select(Function(r) String.Join("|", r.Cells.Cast(Of DataGridViewCell).Select(Function(c) CStr(c.Value)))).ToArray
    End Function

    <Fact>
    Public Sub DungeonEditorLoadsStepsAndSavesDungeons()
        Ui.Run(Sub()
                   Dim f = Ui.Main()
                   Dim user = StandardDisc(f.UserPath.Text), english As New Disc(f.EngISOPath.Text)
                   ' Files 97 to 136 are the dungeons the editor steps through; only 136 gets a
                   ' different user title, so navigation can be seen.
                   For i = 97 To 136
                       user.Put(i, Dungeon(False, If(i = 136, "Deep", "Cave")))
                       english.Put(i, Dungeon(True, "Grotto"))
                   Next
                   f.TabControl1.SelectedTab = f.TabPage6
                   Dim e = Open(Of renbeRel.DungeonEditor)(f.Button1)
                   ' ChrCount is the length of "Cave".
                   Assert.Equal({"97", "Grotto", "Cave", "4"}, {e.ID.Text, e.EngTitle.Text, e.UserTitle.Text, e.ChrCount.Text})
                   ' Each row reads user status, user text, English text, English status; the
                   ' user's second entry has status 0 and no text.
                   Assert.Equal({"1|Room|Chamber|2", "0||Exit|3"}, Rows(e))
                   ' Stepping back from 97 wraps to 136, and stepping forward from 136 wraps to
                   ' 97.
                   Ui.Click(e.Button1)
                   Assert.Equal({"136", "Deep"}, {e.ID.Text, e.UserTitle.Text})
                   Ui.Click(e.Button2)
                   Assert.Equal({"97", "Cave"}, {e.ID.Text, e.UserTitle.Text})
                   e.UserTitle.Text = "Big Cave"
                   e.DataGridView1.Rows(1).Cells(1).Value = "Hall"
                   Assert.StartsWith("Succesfully Saved!", Ui.Click(e.SaveToISO, "OK").Single)
                   Ui.Click(e.Button2)
                   Ui.Click(e.Button1)
                   ' Moving away and back reloads dungeon 97 from the disc, so this shows the
                   ' saved values.
                   Assert.Equal({"97", "Big Cave"}, {e.ID.Text, e.UserTitle.Text})
                   Assert.Equal({"1|Room|Chamber|2", "0|Hall|Exit|3"}, Rows(e))
                   ' A pack bigger than the file's place is offered as a file instead.
                   user.Sizes(97) = 2000
                   user.WriteTable()
                   e.Close()
                   e = Open(Of renbeRel.DungeonEditor)(f.Button1)
                   Dim before = user.ReadFile(97)
                   ' "Yes" accepts saving to a file instead, and the path answers the save dialog
                   ' that follows.
                   Dim said = Ui.Click(e.SaveToISO, "Yes", Path.GetFullPath("dungeon.bin"))
                   Assert.StartsWith("finalPack is Bigger than source :(", said.Single)
                   Assert.Equal(2048, New IO.FileInfo("dungeon.bin").Length)
                   ' The disc file itself is left unchanged.
                   Assert.Equal(before, user.ReadFile(97))
               End Sub)
    End Sub

    ''' <summary>
    ''' A scene pack: entry 0 the textures (a count, pairs of offsets to a 540-byte palette record
    ''' and a 16392-byte pixel record), entry 1 the geometry (counts and tables from byte 16, four
    ''' vertices, one event of one textured quad).
    ''' </summary>
    Private Shared Function ScenePack() As Byte()
        Dim palette(539) As Byte, pixels(16391) As Byte
        ' The colours start 8 bytes into the palette record.
        Clut(Black, Red).CopyTo(palette, 8)
        ' The pixel record after its 8-byte head holds 16392 − 8 = 16384 bytes, matching the 64 ×
        ' 256 PNG; each byte is 1, which the PNG shows as Red.
        For i = 8 To pixels.Length - 1
            pixels(i) = 1
        Next
        ' After the count 2, the offsets 12 and 12 + 540 = 552 point past the 12-byte head to the
        ' palette and then the pixel record.
        Dim textures = BitConverter.GetBytes(2).Concat(BitConverter.GetBytes(12)).Concat(BitConverter.GetBytes(12 + 540)).Concat(palette).Concat(pixels).ToArray
        Dim geometry As New List(Of Byte)(New Byte(15) {})
        For Each v As Short In {1, 4}
            geometry.AddRange(BitConverter.GetBytes(v))
        Next
        ' After 16 bytes, 2 shorts and 3 ints, the tables start at 16 + 4 + 12 = 32: four 8-byte
        ' vertices fill 32–63, so the next two tables both start at 64.
        For Each v In {32, 64, 64}
            geometry.AddRange(BitConverter.GetBytes(v))
        Next
        For Each xyz As Short() In {New Short() {0, 0, 0}, New Short() {100, 0, 0}, New Short() {0, 200, 0}, New Short() {100, 200, -300}}
            ' A zero short pads each vertex to 8 bytes.
            For Each c In xyz.Concat({CShort(0)})
                geometry.AddRange(BitConverter.GetBytes(c))
            Next
        Next
        geometry.AddRange({1, 0, 0, 0, 7, 0, 0, 0, 0, 12, 0, 0})
        Dim quad(47) As Byte
        quad(4) = 255 : quad(7) = &H2C
        quad(12) = 1 : quad(13) = 0 : quad(20) = 65 : quad(21) = 0 : quad(22) = 26 : quad(28) = 1 : quad(29) = 128 : quad(36) = 65 : quad(37) = 128
        For k = 0 To 3
            ' The quad's four vertex indices start at byte 40.
            BitConverter.GetBytes(CShort(k)).CopyTo(quad, 40 + 2 * k)
        Next
        geometry.AddRange(quad)
        Return Pack(Literals(textures), Literals(geometry.ToArray))
    End Function

    <Fact>
    Public Sub ConverterWritesTheSceneAsObjMtlAndPng()
        Ui.Run(Sub()
                   Dim f = Ui.Main()
                   StandardDisc(f.UserPath.Text).Put(181, ScenePack())
                   ' Fills the main form's file list, which the converter reads its selection
                   ' from.
                   Ui.Click(f.ReadCDFileTable)
                   Dim c = Open(Of renbeRel.convEventToObj)(f.conv3D)
                   ' No file selected yet, so the converter refuses.
                   Assert.Equal({"PLEASE, SELECT PROPER SCENE FILE (181-577)!"}, Ui.Click(c.Button1, "OK").ToArray)
                   f.CDFileList.SelectedIndex = 181
                   Assert.Equal({"DINE"}, Ui.Click(c.Button1, "OK").ToArray)
                   ' The converter writes to an Export3D folder next to the UnRLE export folder.
                   Dim scene = f.WorkDir.Text.Replace("Export\UnRLE\", "Export3D\") & "Scene0181"
                   Using png As New Bitmap(scene & ".png")
                       Assert.Equal(New Size(64, 256), png.Size)
                       Assert.Equal(Red.ToArgb, png.GetPixel(10, 100).ToArgb)
                   End Using
                   Assert.Contains("map_Kd Scene0181.png", File.ReadAllText(scene & ".mtl"))
                   Dim obj = File.ReadAllLines(scene & ".obj")
                   Assert.Contains("mtllib Scene0181.mtl", obj)
                   Assert.Contains("o Huynya_0", obj)
                   ' Coordinates are divided by 100 with y and z negated: (100,200,−300) becomes
                   ' 1, −2, 3.
                   Assert.Equal({"v 0.00000 0.00000 0.00000", "v 1.00000 0.00000 0.00000", "v 0.00000 -2.00000 0.00000", "v 1.00000 -2.00000 3.00000"},
                                obj.Where(Function(l) l.StartsWith("v ")))
                   Assert.Equal({"vt 0.00000 1.00000", "vt 1.00000 1.00000", "vt 0.00000 0.50000", "vt 1.00000 0.50000"},
                                obj.Where(Function(l) l.StartsWith("vt ")))
                   Assert.Equal({"f 1/1 2/2 4/4 3/3"}, obj.Where(Function(l) l.StartsWith("f ")))
               End Sub)
    End Sub
End Class
