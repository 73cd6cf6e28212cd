''' <summary>
''' Drives the main form through Ui: each test selects a tab, writes its input files in the current
''' directory, clicks buttons and checks the files written and the messages shown. Ui.Click is given
''' what the file dialogs or message boxes answer and returns the messages the click showed, so an
''' expected list also fixes how many boxes appear. The RLE tests round-trip data through unpacking
''' and packing. The font tests widen a 12x12 font to 16x16, narrow it back and draw typed glyph
''' codes. The last tests patch single bytes of the user image and record the trace output of a
''' hidden button.
''' </summary>
Public Class RleFontTests
    <Fact>
    Public Sub UnrleAndSaveUnpacksTheWorkingFile()
        Ui.Run(Sub()
                   Dim f = Ui.Main()
                   f.TabControl1.SelectedTab = f.TabPage2
                   ' The test requires only that this entry unpacks to ABCABCABC; its bytes are
                   ' passed as they stand.
                   File.WriteAllBytes("entry.rle", Entry(1, 2, 3, {2, 65, 66, 67, 131, 2}, 9))
                   ' The path is the open dialog's answer, and the chosen file must show in the
                   ' unRLEfile box.
                   Ui.Click(f.unRLEfileOpen, Path.GetFullPath("entry.rle"))
                   Assert.Equal(Path.GetFullPath("entry.rle"), f.unRLEfile.Text)
                   Ui.Click(f.Unrle_Btn, Path.GetFullPath("entry.bin"))
                   Assert.Equal("ABCABCABC", File.ReadAllText("entry.bin"))
               End Sub)
    End Sub

    <Fact>
    Public Sub EncodeRleAndSaveGivesAnEntryThatUnpacksToTheFile()
        Ui.Run(Sub()
                   Dim f = Ui.Main()
                   ' A fixed seed keeps the noise, and so any failure, the same on every run.
                   Dim random As New Random(7)
                   Dim noise(999) As Byte
                   random.NextBytes(noise)
                   ' The samples mix repeated text, a 300-byte run followed by literals, noise
                   ' with no repeats, and noise followed by copies of its own earlier parts.
                   Dim samples As New List(Of Byte()) From {
                       System.Text.Encoding.ASCII.GetBytes("To be, or not to be, that is the question: to be, or not to be."),
                       Enumerable.Repeat(CByte(0), 300).Concat({1, 2, 3}).Concat(Enumerable.Repeat(CByte(9), 5)).ToArray,
                       noise,
                       noise.Concat(noise.Take(200)).Concat(noise.Skip(500).Take(130)).ToArray}
                   f.TabControl1.SelectedTab = f.TabPage2
                   f.encodeID.Text = "12"
                   For Each sample In samples
                       ' The samples all differ, so n runs 0 to 3 and every sample gets its own
                       ' output files.
                       Dim n = samples.IndexOf(sample)
                       File.WriteAllBytes("plain.bin", sample)
                       f.unRLEfile.Text = Path.GetFullPath("plain.bin")
                       Ui.Click(f.RLEdecode, Path.GetFullPath("packed" & n & ".rle"))
                       Dim packed = File.ReadAllBytes("packed" & n & ".rle")
                       ' The third byte follows the 12 typed into encodeID, and the packed file is
                       ' padded to a multiple of 4 bytes.
                       Assert.Equal({1, 2, 12, 0}, packed.Take(4).Select(Function(b) CInt(b)).ToArray)
                       Assert.Equal(0, packed.Length Mod 4)
                       f.unRLEfile.Text = Path.GetFullPath("packed" & n & ".rle")
                       Ui.Click(f.Unrle_Btn, Path.GetFullPath("again" & n & ".bin"))
                       ' Packing then unpacking must give back every sample byte for byte.
                       Assert.Equal(sample, File.ReadAllBytes("again" & n & ".bin"))
                   Next
               End Sub)
    End Sub

    <Fact>
    Public Sub MakeTreeTestBuildsTheTreeOfItsFile()
        Ui.Run(Sub()
                   Dim f = Ui.Main()
                   f.TabControl1.SelectedTab = f.TabPage2
                   ' The handler's file: its hard-coded name starts as Working DIR's does.
                   File.WriteAllBytes(f.WorkDir.Text & "0181_ALL_SCENERY\1112", {1, 2, 3, 1, 2, 3, 1, 2, 3})
                   ' An empty list means the click showed no message box.
                   Assert.Empty(Ui.Click(f.makeTreeTest))
               End Sub)
    End Sub

    ''' <summary>A 12x12 font as the game holds it: a 1152-byte header, then 18 bytes a glyph.</summary>
    Private Shared Function JapFont() As Byte()
        ' 65000 random bytes; the round-trip test below compares only the header and the first
        ' 2580 glyphs.
        Dim font(64999) As Byte
        Dim random As New Random(12)
        random.NextBytes(font)
        Return font
    End Function

    <Fact>
    Public Sub FontGoesTo16x16AndBackTo12x12()
        Ui.Run(Sub()
                   Dim f = Ui.Main()
                   f.TabControl1.SelectedTab = f.TabPage3
                   ' The trailing slash makes Export/ resolve under the current directory.
                   f.WorkDir.Text = Environment.CurrentDirectory & "/"
                   Dim font = JapFont()
                   Directory.CreateDirectory("Export")
                   File.WriteAllBytes("Export/JapFont.bin", font)
                   Ui.Click(f.ModifyFont)
                   Dim wide = File.ReadAllBytes("Export/WatchMyFont.bin.bak")
                   ' The first rows of glyph 0: 12 pixels a row become 16, the low bit leftmost.
                   Dim rev = Function(b As Byte) New renbeRel.FontTools().ReverseBits(b)
                   ' A 12-pixel row spans 1.5 source bytes: the second wide byte keeps only the
                   ' upper four bits after reversal, so the 16-pixel row ends in four blank
                   ' pixels.
                   Assert.Equal({rev(font(1152)), CByte(rev(font(1153)) And &HF0)}, wide.Take(2).ToArray)
                   ' At 2 bytes a row, 12 rows fill bytes 0-23, and bytes 24-31 are the four blank
                   ' rows that complete a 32-byte 16x16 glyph.
                   Assert.Equal(New Byte(7) {}, wide.Skip(24).Take(8).ToArray)

                   Dim said = Ui.Click(f.ConvertTo12x12, "OK")
                   ' WorkDir already ends with a slash, so the expected message holds a doubled
                   ' slash.
                   Assert.Equal({f.WorkDir.Text & "/JapFont.bin not found. Check Export path!"}, said.ToArray)
                   ' The conversion reads both fonts from WorkDir itself, not from Export.
                   File.WriteAllBytes("JapFont.bin", font)
                   File.WriteAllBytes("WatchMyFont.bin", wide)
                   said = Ui.Click(f.ConvertTo12x12, "OK")
                   ' The message names Export, yet the file is read back from the current
                   ' directory.
                   Assert.Equal({"OK to /Export/0059_00_0_0_U"}, said.ToArray)
                   Dim back = File.ReadAllBytes("0059_00_0_0_U")
                   ' The result is 65520 bytes against 65000 read, so only its first 1152 + 2580 *
                   ' 18 = 47592 bytes are compared.
                   Assert.Equal(65520, back.Length)
                   Assert.Equal(font.Take(1152 + 2580 * 18), back.Take(1152 + 2580 * 18))
               End Sub)
    End Sub

    <Fact>
    Public Sub TextViewerDrawsTheGlyphsOfTheTypedCodes()
        Ui.Run(Sub()
                   Dim f = Ui.Main()
                   f.TabControl1.SelectedTab = f.TabPage3
                   ' The viewer's font is where "Modify font" writes it: in Export under Working DIR.
                   Dim font(32 * &H600 - 1) As Byte
                   ' Glyph 1 gets the first bit of row 0, the last (16th) bit of row 0 and the
                   ' second bit of row 3; drawn from (10,10) with the high bit leftmost, these
                   ' give the pixels (10,10), (25,10) and (11,13) checked below.
                   font(32 + 0) = &H80 : font(32 + 1) = &H1 : font(32 + 2 * 3) = &H40
                   font(32 * &H123) = &H80 : font(32 * &H511) = &H40
                   f.WorkDir.Text = Environment.CurrentDirectory & "/"
                   Directory.CreateDirectory("Export")
                   File.WriteAllBytes("Export/WatchMyFont.bin.bak", font)
                   ' An incomplete three-digit code is typed first; only the image after the full
                   ' code is checked.
                   f.TextBox5.Text = "010"
                   f.TextBox5.Text = "0100"
                   Dim drawn = CType(f.PictureBox1.Image, Bitmap)
                   Assert.Equal(Color.Black.ToArgb, drawn.GetPixel(10, 10).ToArgb)
                   Assert.Equal(Color.Black.ToArgb, drawn.GetPixel(25, 10).ToArgb)
                   Assert.Equal(Color.Black.ToArgb, drawn.GetPixel(11, 13).ToArgb)
                   ' Unset pixels are transparent, with alpha 0.
                   Assert.Equal(0, drawn.GetPixel(11, 10).A)
                   ' Code 0 draws nothing, the next glyph 12 pixels on.
                   f.TextBox5.Text = "00000100"
                   drawn = CType(f.PictureBox1.Image, Bitmap)
                   Assert.Equal(0, drawn.GetPixel(10, 10).A)
                   Assert.Equal(Color.Black.ToArgb, drawn.GetPixel(22, 10).ToArgb)
                   ' The bytes 01 11 across two codes are no line break: glyph 0123, then glyph 0511.
                   f.TextBox5.Text = "23011105"
                   drawn = CType(f.PictureBox1.Image, Bitmap)
                   Assert.Equal(Color.Black.ToArgb, drawn.GetPixel(10, 10).ToArgb)
                   Assert.Equal(Color.Black.ToArgb, drawn.GetPixel(23, 10).ToArgb)
               End Sub)
    End Sub

    <Fact>
    Public Sub PatchCityTextCoordsAndTheByteBoxesWriteIntoTheImage()
        Ui.Run(Sub()
                   Dim f = Ui.Main()
                   f.TabControl1.SelectedTab = f.TabPage3
                   Dim said = Ui.Click(f.ReadFontWide1, "OK")
                   ' With no user image present, the read only reports it.
                   Assert.Equal({"USER BIN NOT FOUND!"}, said.ToArray)
                   Dim d = StandardDisc(f.UserPath.Text)
                   ' CD file 1119 is filled with &HAA, so any byte the patch writes stands out;
                   ' the table is then read on TabPage1 so the later buttons can find the file.
                   d.Put(1119, Enumerable.Repeat(CByte(&HAA), 10000).ToArray)
                   f.TabControl1.SelectedTab = f.TabPage1
                   Ui.Click(f.ReadCDFileTable)
                   f.TabControl1.SelectedTab = f.TabPage3
                   Assert.Equal({"Patched! 6 bytes!"}, Ui.Click(f.PatchCytyTextCoords, "OK").ToArray)
                   Dim city = d.ReadFile(1119)
                   ' Four zero bytes at &H2320 and &H40 at &H2328, plus the 5 at &H2360, make the
                   ' 6 bytes the message reports.
                   Assert.Equal({0, 0, 0, 0, &HAA, &HAA, &HAA, &HAA, &H40}, city.Skip(&H2320).Take(9).Select(Function(b) CInt(b)).ToArray)
                   Assert.Equal(5, city(&H2360))
                   ' Each READ/WRITE pair works on one byte of the image file.
                   f.FontWide1.Text = "77"
                   Ui.Click(f.WriteFontWide1)
                   f.TextCharSpacer.Text = "5"
                   ' This writes the spacer value straight into the user image at offset &H1D2B0,
                   ' which is checked below.
                   Ui.Click(f.coordMultiAsmWr)
                   ' The box is cleared so the 77 read back can only have come from the image.
                   f.FontWide1.Text = ""
                   Ui.Click(f.ReadFontWide1)
                   Assert.Equal("77", f.FontWide1.Text)
                   Using fs As New FileStream(f.UserPath.Text, FileMode.Open, FileAccess.Read)
                       fs.Position = &H1D2B0
                       Assert.Equal(5, fs.ReadByte())
                   End Using
                   f.DialLeftSpaceText.Text = "wide"
                   ' Non-numeric input is refused with a message instead of being written.
                   Assert.Equal({"Not Numeric textBox!"}, Ui.Click(f.DialLeftSpaceWr, "OK").ToArray)
               End Sub)
    End Sub

    ''' <summary>
    ''' Keeps each WriteLine message; Write is overridden as a no-op so partial writes are ignored.
    ''' </summary>
    Private Class Recorder
        Inherits TraceListener
        Public Lines As New List(Of String)
        Public Overrides Sub Write(message As String)
        End Sub
        Public Overrides Sub WriteLine(message As String)
            Lines.Add(message)
        End Sub
    End Class

    <Fact>
    Public Sub TestButtonCountsDownInTheDebugOutput()
        Ui.Run(Sub()
                   Dim f = Ui.Main()
                   Dim recorder As New Recorder
                   Trace.Listeners.Add(recorder)
                   Try
                       ' The designer keeps the button disabled.
                       Ui.ClickHidden(f.tstBtn)
                   Finally
                       ' The listener collection is shared by the whole process, so removing the
                       ' recorder in Finally keeps a failed click from leaving it attached for
                       ' other tests.
                       Trace.Listeners.Remove(recorder)
                   End Try
                   ' The button must trace 101 lines, counting from 100 down to 0.
                   Assert.Equal(Enumerable.Range(0, 101).Reverse.Select(Function(i) i.ToString), recorder.Lines)
               End Sub)
    End Sub
End Class
