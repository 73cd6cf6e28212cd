' Edits a table of encoded strings held inside a file taken from a disc image, showing the working
' copy beside an English copy and writing the edited strings back. LoadBtn_Click reads the offset
' table at the chosen offset from three images, decodes each working string into grid text with
' bracketed codes, and measures the space up to an end marker in the third image. Those sizes and
' the loaded CurFile are shared state that SaveBtn_Click and CalcYourTextSize rely on, so a load
' must come first. CompileLine turns grid text back into bytes, using getFromSkobki for bracketed
' codes, and SaveBtn_Click rebuilds the table, sharing offsets between repeated lines. The other
' handlers store and restore settings and grid text in text files, and patch one 32-bit word in a
' chosen file.
Imports System.IO

Public Class StringsOffsetEditorvb

    ''' <summary>
    ''' Estimates how many bytes the grid text will take once saved and shows it against TextSize,
    ''' red when over; simple mode uses a per-line formula, complex mode compiles each line.
    ''' </summary>
    Public Sub CalcYourTextSize()

        Dim YourSize As Integer = 0

        If LineModeSimple.Checked = True Then

            For Each row In DataGridView1.Rows

                Dim value = row.Cells(1).Value
                If IsNothing(value) Then Continue For

                If value.ToString.Length = 0 Then Continue For
                ' '#' lines store each character after the '#' as a two-byte word plus a closing
                ' word, so "#AB" gives (3-1)*2+2 = 6, as CompileLine produces; other lines take a
                ' two-byte header plus the characters, so "Hello" gives 2+5+1 = 8.
                If value(0) = "#" Then
                    YourSize += (value.ToString.Length - 1) * 2 + 2
                Else
                    ' Save pads each odd-length run to an even size.
                    YourSize += 2 + value.ToString.Length + (value.ToString.Length And 1)
                End If
            Next

            If YourSize > TextSize Then
                YourTxtSz.ForeColor = Color.Red
            Else
                YourTxtSz.ForeColor = Color.Blue
            End If

            ' Rounds an odd total up by one to an even byte count.
            If (YourSize And 1) <> 0 Then YourSize += 1

        Else 'COMPLEX MODE, FOR BYTECODE
            ' Complex mode compiles each line as SaveBtn_Click does and sums the byte counts.
            For Each row In DataGridView1.Rows
                Dim x As Integer = DataGridView1.Rows.IndexOf(row) 'USE ONLY IF ID = ORDER!
                Dim lineCompiled As List(Of Byte)
                ' A row whose text equals an earlier row's is not counted, because SaveBtn_Click
                ' points its table entry at the earlier copy; the GoTo jumps to the outer loop's
                ' Next.
                For i As Integer = 0 To x - 1
                    If DataGridView1.Rows.Item(i).Cells(1).Value = row.Cells(1).Value Then
                        GoTo OutText
                    End If
                Next
                If IsNothing(row.Cells(1).Value) Then Continue For
                Dim rs As String = row.Cells(1).Value.ToString
                lineCompiled = CompileLine(rs)
                YourSize += lineCompiled.Count
OutText:
            Next

        End If
        ' Both modes end here, and the colour is set again against the final, possibly rounded,
        ' total.
        YourTxtSz.Text = "Your text sz: " & YourSize
        If YourSize > TextSize Then
            YourTxtSz.ForeColor = Color.Red
        Else
            YourTxtSz.ForeColor = Color.Blue
        End If


    End Sub

    ''' <summary>
    ''' Turns one line of grid text into the byte layout the loader reads, in two-byte units: text
    ''' runs, single-character words and bracketed codes. Empty input gives an empty list.
    ''' </summary>
    Public Function CompileLine(ByRef str As String)
        Dim newtext As New List(Of Byte)
        If str.Length = 0 Then
            Return newtext
        ElseIf str.Chars(0) = "#" Then
            For i As Integer = 1 To str.Length - 1
                newtext.Add(Asc(str(i)))
                newtext.Add(0)
            Next
            newtext.Add(0)
            newtext.Add(16)
            Return newtext
        End If

        For i As Integer = 0 To str.Length - 1

            ' A '^' is dropped and the next character is handled in its place.
            If str(i) = "^" Then 'Start of folder drawing
                i += 1
            End If
            ' getFromSkobki moves i onto the closing ']', so the For's Next continues after it.
            If str(i) = "[" Then
                Dim rest As String = getFromSkobki(str, i)

                ' The three end codes are written as their word sequences and stop compiling;
                ' anything after them on the line is ignored.
                If rest = "END" Then 'full code
                    newtext.AddRange({&H1, &H11, &H6, &H11, &H1, &H11, &H3, &H11})
                    Exit For
                ElseIf rest = "end" Then 'full code end
                    newtext.AddRange({&H1, &H11, &H3, &H11})
                    Exit For
                ElseIf rest = "END311" Then 'full code end
                    newtext.AddRange({&H3, &H11})
                    Exit For
                ElseIf rest = "man" Then
                    newtext.AddRange({&H6E, &H9})
                ElseIf rest = "woman" Then
                    newtext.AddRange({&H6F, &H9})
                ElseIf rest.Length = 4 Then
                    newtext.AddRange(System.Runtime.Remoting.Metadata.W3cXsd2001.SoapHexBinary.Parse(rest).Value.ToList)
                Else
                    ' Any other bracket content emits nothing.
                    Continue For
                End If

            Else
                ' Collects a run of plain characters up to the line end, a control character or
                ' the next '['.
                Dim temp As New List(Of Byte)

                While 1

                    ' At the end, i is set back to the last index so the For's Next finishes the
                    ' loop.
                    If i = str.Length Then
                        i -= 1
                        Exit While
                    End If

                    If Asc(str(i)) < 32 Or Asc(str(i)) = 91 Then

                        ' Back up one so the For loop's Next lands on the '[' that stopped the run.
                        ' A control character is stepped over.
                        If Asc(str(i)) = 91 Then i -= 1
                        Exit While
                    End If

                    temp.Add(Asc(str(i)))
                    i += 1
                End While

                ' One or two characters are stored as character words (char, 0), which the loader
                ' shows through their low byte; three or more get a header (count, 20) and the
                ' bytes, padded to even, so "Hi!" gives 03 20 48 69 21 00.
                If temp.Count = 1 Then
                    newtext.AddRange({temp(0), 0})

                ElseIf temp.Count = 2 Then
                    newtext.AddRange({temp(0), 0, temp(1), 0})

                Else

                    ' The count is added as a Byte, so a run over 255 characters can't be stored;
                    ' a run of zero, when a control character comes first, writes the header 00 20
                    ' alone.
                    newtext.Add(temp.Count)
                    newtext.Add(&H20)
                    newtext.AddRange(temp)
                    If temp.Count And 1 Then newtext.Add(0)
                End If

            End If
        Next

        Return newtext
    End Function
    ''' <summary>
    ''' File lists indexed by the numeric file ID: files1 for UserPath, files2 for EngISOPath,
    ''' files3 for JapISOPath.
    ''' </summary>
    Public files1 As List(Of fileInfo)
    Public files2 As List(Of fileInfo)
    Public files3 As List(Of fileInfo)
    ''' <summary>
    ''' Whole-file bytes from the last load; CurFile is changed in place on save.
    ''' </summary>
    Public CurFile As Byte()
    Public EngFile As Byte()
    Public JapFile As Byte()
    ''' <summary>
    ''' Set by LoadBtn_Click: OffsetsTableSize is the count word plus 4 bytes per entry, TextSize
    ''' the string bytes after the table, MaximusSize both together.
    ''' </summary>
    Public MaximusSize As Integer
    Public OffsetsTableSize As Integer
    Public TextSize As Integer
    ''' <summary>
    ''' Builds the file lists once when the form opens, from the paths in the three text boxes at
    ''' that time.
    ''' </summary>
    Private Sub StringsOffsetEditorvb_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim NewISOTools As New ISOTools

        files1 = NewISOTools.makeFileList(UserPath.Text)
        files2 = NewISOTools.makeFileList(EngISOPath.Text)
        files3 = NewISOTools.makeFileList(JapISOPath.Text)

    End Sub

    Private Sub LoadBtn_Click(sender As Object, e As EventArgs) Handles LoadBtn.Click
        'load file to work with

        Dim NewISOTools As New ISOTools

        If IsNumeric(FileID.Text) = False Then
            MsgBox("FILE ID IS NOT NUMERIC!", MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical)
            Exit Sub
        End If

        If IsNumeric(Offset.Text) = False Then
            MsgBox("FILE OFFSET IS NOT NUMERIC!", MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical)
            Exit Sub
        End If

        ' In file mode each file is found by its ID in the matching list; otherwise a fixed sector
        ' and size are read.
        If RadioFile.Checked Then 'Using fileLogic
            CurFile = NewISOTools.getCDfile(UserPath.Text, files1.Item(FileID.Text).Sector, files1.Item(FileID.Text).Size).ToArray
            EngFile = NewISOTools.getCDfile(EngISOPath.Text, files2.Item(FileID.Text).Sector, files2.Item(FileID.Text).Size).ToArray
            JapFile = NewISOTools.getCDfile(JapISOPath.Text, files3.Item(FileID.Text).Sector, files3.Item(FileID.Text).Size).ToArray
        Else 'using special location
            'Exeption for SLPS_0021 Location of [09]menu text file
            CurFile = NewISOTools.getCDfile(UserPath.Text, 28, 1816576).ToArray
            EngFile = NewISOTools.getCDfile(EngISOPath.Text, 28, 1816576).ToArray
            JapFile = NewISOTools.getCDfile(JapISOPath.Text, 28, 1816576).ToArray
        End If

        ' The first word at the offset is the entry count; a count over 1000 is treated as a wrong
        ' offset.
        If BitConverter.ToInt32(CurFile, Offset.Text) > 1000 Then
            MsgBox("Error in MainfileOffset!", MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical)
            Exit Sub
        End If

        Dim linesOffsetsCount As Integer = BitConverter.ToInt32(CurFile, Offset.Text)
        ' Offset.Text is converted numerically here; cursor steps 4 bytes per table entry, and
        ' each entry is relative to the offset.
        Dim cursor As Double = (Offset.Text + 4) 'Start of strings offs table

        DataGridView1.Rows.Clear()
        For i = 0 To linesOffsetsCount - 1
            Dim EngStr = ""
            Dim EngoffsInInt As Integer

            EngoffsInInt = BitConverter.ToInt32(EngFile, cursor) + Offset.Text

            ' For this one ID and offset, the English string is located through a table read 15480
            ' bytes further and based at 31396 instead.
            If Offset.Text = 15916 And FileID.Text = 68 Then

                EngoffsInInt = BitConverter.ToInt32(EngFile, cursor + 15480) + 31396

            End If

            ' English strings are raw bytes ended by 03; bytes below 20 are shown as their decimal
            ' value in brackets, so 0A becomes "[10]".
            While EngFile(EngoffsInInt) <> 3
                Select Case EngFile(EngoffsInInt)
                    Case Is < &H20
                        EngStr += "[" & EngFile(EngoffsInInt) & "]"
                        EngoffsInInt += 1
                    Case Else
                        EngStr += Chr(EngFile(EngoffsInInt))
                        EngoffsInInt += 1

                End Select
            End While

            Dim CurStr = ""

            Dim CurOffs As Integer = BitConverter.ToInt32(CurFile, cursor) + Offset.Text

            While 1

                ' A word with bit 2000 set is a text run header: its low byte is the character
                ' count, the characters follow, and the offset is padded to even, so 05 20 plus
                ' five bytes moves CurOffs by 2+5+1 = 8.
                If BitConverter.ToInt16(CurFile, CurOffs) And &H2000 Then

                    CurOffs += 2
                    For l = 0 To CurFile(CurOffs - 2) - 1
                        CurStr += Chr(CurFile(CurOffs + l))
                    Next
                    CurOffs += CurFile(CurOffs - 2)

                    If (CurOffs And 1) <> 0 Then CurOffs += 1
                End If

                ' Simple mode stops after the first text run, so only that run is shown.
                If LineModeSimple.Checked Then
                    Exit While
                End If

                Dim codeBlock As UShort = BitConverter.ToUInt16(CurFile, CurOffs)

                Select Case True

                    Case codeBlock = &H96E 'CODE--->[Man]
                        CurStr += "[man]"
                        CurOffs += 2

                    Case codeBlock = &H96F 'CODE--->[Woman]

                        CurStr += "[woman]"
                        CurOffs += 2


                    ' And binds tighter than Or, so this is (codeBlock And 1000) Or the checkbox;
                    ' a checked box converts to -1, which sends every word not matched above into
                    ' this branch.
                    Case (codeBlock And &H1000 Or OnlyCodes_Mode.Checked) <> 0

                        ' The end sequences are tested longest first, and each one stops decoding
                        ' the string.
                        If codeBlock = &H1101 And BitConverter.ToUInt16(CurFile, (CurOffs + 2)) = &H1106 And BitConverter.ToUInt16(CurFile, (CurOffs + 4)) = &H1101 And BitConverter.ToUInt16(CurFile, (CurOffs + 6)) = &H1103 Then
                            CurStr += "[END]" '\\ COMPLETE 'END' Code
                            Exit While
                        ElseIf codeBlock = &H1103 Then
                            CurStr += "[END311]"
                            Exit While

                        ElseIf codeBlock = &H1101 And BitConverter.ToUInt16(CurFile, CurOffs + 2) = &H1103 Then '\\ END Code
                            CurStr += "[end]"
                            Exit While

                        ElseIf codeBlock = &H1120 Then '<> space
                            CurStr += " "
                            CurOffs += 2

                        ElseIf codeBlock = &H1121 Then '<> space
                            CurStr += " "
                            CurOffs += 2

                        Else
                            'Now, write out the loop
                            Dim byte1 As Byte = CurFile(CurOffs)
                            Dim byte2 As Byte = CurFile(CurOffs + 1)

                            ' A code is at least its own word, also where the count is 0 (00 10
                            ' ends a '#' line).
                            Dim loopCount As Integer = Math.Max(byte2 And &HF, 1)

                            ' The low four bits of the second byte give how many words, the code
                            ' included, are printed as hex, so bytes 01 12 print "[0112]" and the
                            ' next word too, whatever it holds; codes-only mode prints one word
                            ' per pass.
                            If OnlyCodes_Mode.Checked Then
                                CurStr += "[" & byte1.ToString("X2") & byte2.ToString("X2") & "]"
                                CurOffs += 2
                            Else

                                For m = 1 To loopCount
                                    CurStr += "[" & byte1.ToString("X2") & byte2.ToString("X2") & "]"
                                    CurOffs += 2
                                    byte1 = CurFile(CurOffs)
                                    byte2 = CurFile(CurOffs + 1)

                                Next
                            End If
                        End If

                    ' Any other word is one character from its low byte, raised by 20 when below
                    ' 20, so 41 00 gives "A" and 01 00 gives "!".
                    Case Else
                        codeBlock = codeBlock And &HFF

                        If codeBlock < &H20 Then
                            codeBlock = codeBlock + &H20
                        End If

                        CurStr += Chr(codeBlock)
                        CurOffs += 2
                End Select

            End While

            ' Each row holds the index, the decoded working text and the English text.
            DataGridView1.Rows.Add(i, CurStr, EngStr) 'ID offs\Str
            cursor += 4
        Next

        ' Table size and end search use the third image, not CurFile: count*4+4, so 10 entries
        ' give 44 bytes.
        OffsetsTableSize = BitConverter.ToInt32(JapFile, Offset.Text) * 4 + 4

        '\\LETS LOOK FOR END ROUTINE!

        Dim posFinder As Integer = BitConverter.ToInt32(JapFile, (OffsetsTableSize + Offset.Text - 4)) + Offset.Text

        ' Starting at the last entry's string, the scan looks for bytes 03 11; the space up to and
        ' including them is the budget, so a string ending 502 bytes past the offset after a
        ' 44-byte table gives TextSize 458 and MaximusSize 502.
        Dim startOffs As Integer = posFinder 'first is OK
        cursor = startOffs

        While 1
            If JapFile(cursor) = &H3 And JapFile(cursor + 1) = &H11 Then
                TextSize = cursor + 2 - Offset.Text - OffsetsTableSize
                MaximusSize = cursor + 2 - Offset.Text
                Exit While
            Else
                cursor += 1
            End If
        End While

        OffSz.Text = "Offset Table: " & OffsetsTableSize
        TxtSz.Text = "Text Size: " & TextSize
        Allsz.Text = "OverAll: " & MaximusSize
    End Sub

    ''' <summary>
    ''' Rebuilds table and strings as one block starting at the offset, checks it fits MaximusSize,
    ''' copies it into CurFile and writes the file back; it needs a prior load to set CurFile and
    ''' the sizes.
    ''' </summary>
    Private Sub SaveBtn_Click(sender As Object, e As EventArgs) Handles SaveBtn.Click
        'Overall Save Table\Bin button

        'Lets clear table and save header
        Dim newText As New List(Of Byte)

        ' The old table is copied first so its slots exist to overwrite; offsets written are
        ' relative to the block start, as the loader reads them.
        For i As Integer = 0 To OffsetsTableSize - 1
            newText.Add(CurFile(i + Offset.Text))
        Next

        For Each row In DataGridView1.Rows
            Dim found As Boolean = False
            Dim Ofs_Val As Integer = DataGridView1.Rows.IndexOf(row)
            ' By default a row points at the current end of the block.
            Dim Val As Integer = newText.Count

            'Polling rows for duplicates

            For i = 0 To Ofs_Val - 1
                ' A row equal to an earlier one reuses that row's offset, read back from its slot,
                ' and appends nothing.
                If DataGridView1.Rows(i).Cells(1).Value = row.Cells(1).Value Then
                    found = True
                    Val = BitConverter.ToInt32(newText.ToArray, i * 4 + 4)
                    Exit For
                End If
            Next

            ' Only the low three bytes of the offset are written; the fourth keeps the byte from
            ' the old table. Each row index must be below the table's entry count, or the slot
            ' lies outside newText.
            Dim valOffset As Integer = Ofs_Val * 4 + 4
            newText(valOffset) = BitConverter.GetBytes(Val)(0)
            newText(valOffset + 1) = BitConverter.GetBytes(Val)(1)
            newText(valOffset + 2) = BitConverter.GetBytes(Val)(2)

            If found Then Continue For

            Dim temp As String = row.Cells(1).Value

            ' An empty or missing line still gets an offset, the current end. Nothing is appended,
            ' so it shares its position with the next string.
            If temp = "" Then
                'Just pass lines, no matter
            Else

                ' Simple mode writes plain lines as one run: header (length, 20), the characters,
                ' and a pad byte when the block length is odd; '^' and '#' lines and every line in
                ' complex mode go through CompileLine.
                If LineModeSimple.Checked And (temp(0) <> "^" And temp(0) <> "#") Then

                    'Moar simple compile function
                    'This mode can't write Code blocks

                    newText.AddRange({temp.Length, &H20})

                    For i As Integer = 0 To temp.Length - 1
                        newText.Add(Asc(temp(i)))
                    Next

                    If newText.Count And 1 Then newText.Add(0)

                Else
                    newText.AddRange(CompileLine(temp))

                End If
            End If
        Next

        ' The limit includes the table, as newText does.
        If newText.Count > MaximusSize Then
            MsgBox("SIZE EXCEED! " & newText.Count)
        Else


            ' Bytes after the new block keep their old contents.
            For i As Integer = 0 To newText.Count - 1
                CurFile(i + Offset.Text) = newText(i)
            Next

            'SaveLoader to get it in file too,
            Dim NewISOTools As New ISOTools
            If RadioFile.Checked Then
                NewISOTools.saveCDfile(UserPath.Text, files1.Item(FileID.Text).Sector, files1.Item(FileID.Text).Size, CurFile)
            Else
                NewISOTools.saveCDfile(UserPath.Text, 28, 1816576, CurFile)
            End If
            MsgBox("Succesfully Saved!", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information)
        End If
    End Sub

    ''' <summary>
    ''' Stores the set name as the file content, and the file ID (0000 in sector mode) and offset in
    ''' the file name, so LoadSettings_Click can restore them.
    ''' </summary>
    Private Sub SaveSettings_Click(sender As Object, e As EventArgs) Handles SaveSettings.Click
        'Saving current string settings, as a
        'XXXX_XXXXXX_someNameOFSetName.someAdd

        If SetName.Text.Count = 0 Then
            MsgBox("Enter name!")
            Exit Sub
        End If

        Dim FullPath As String = "D:\Games\PSX\Persona.2.Innocent.Sin\Export\0063_SHOPS_CODE\EDITOR\"

        If RadioFile.Checked Then
            FullPath += FileID.Text + "_"
        Else
            FullPath += "0000_"
        End If

        FullPath += Offset.Text + "_" + SetName.Text + ".txt"

        My.Computer.FileSystem.WriteAllText(FullPath, SetName.Text, False)
    End Sub

    ''' <summary>
    ''' Splits the chosen file's name on '_' to recover ID and offset, restores the set name from
    ''' the content, picks the matching mode and runs the load; only the first two parts are read,
    ''' so a set name with '_' still works.
    ''' </summary>
    Private Sub LoadSettings_Click(sender As Object, e As EventArgs) Handles LoadSettings.Click
        'Parsing SetName from file
        Form1.OpenFileDialog1.InitialDirectory = "D:\Games\PSX\Persona.2.Innocent.Sin\Export\0063_SHOPS_CODE\EDITOR\"
        If Form1.OpenFileDialog1.ShowDialog = DialogResult.OK Then

            Dim parsed As String = Path.GetFileNameWithoutExtension(Form1.OpenFileDialog1.FileName)

            Dim Substrings() As String = Split(parsed, "_")

            SetName.Text = My.Computer.FileSystem.ReadAllText(Form1.OpenFileDialog1.FileName)

            If Substrings(0) = "0000" Then
                RadioFile.Checked = False
                RadioSector.Checked = True
                FileID.Text = Substrings(0)
                Offset.Text = Substrings(1)
                LoadBtn.PerformClick()
            Else
                RadioFile.Checked = True
                RadioSector.Checked = False
                FileID.Text = Substrings(0)
                Offset.Text = Substrings(1)
                LoadBtn.PerformClick()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns the text between the '[' at x and the next ']', leaving x on that ']', so "[END]"
    ''' gives "END". The text must contain a ']' after x, as the scan has no other stop.
    ''' </summary>
    Public Function getFromSkobki(ByRef tx As String, ByRef x As Integer)
        'x - place from ([) inc
        x = x + 1
        Dim LoadedCode As String = ""
        While tx.Chars(x) <> "]"
            LoadedCode += tx.Chars(x)
            x = x + 1

        End While

        Return LoadedCode

    End Function

    ''' <summary>
    ''' Each finished edit refreshes the size estimate.
    ''' </summary>
    Private Sub DataGridView1_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellEndEdit
        CalcYourTextSize()
    End Sub

    ''' <summary>
    ''' Shows the length of the selected text cell in simple mode, red above 19 characters.
    ''' </summary>
    Private Sub DataGridView1_SelectionChanged(sender As Object, e As EventArgs) Handles DataGridView1.SelectionChanged
        'Aka CellSelectEvent

        If LineModeComplex.Checked Then Exit Sub
        ' Clearing the rows leaves no current cell.
        If IsNothing(DataGridView1.CurrentCell) Then Exit Sub
        If DataGridView1.CurrentCell.ColumnIndex <> 1 Then Exit Sub

        Dim Cell As DataGridViewCell = DataGridView1.CurrentCell

        Dim cellValue = Cell.Value

        If IsNothing(cellValue) Then
            Exit Sub
        End If

        Dim Length As Integer = cellValue.ToString.Length
        CurLen.Text = "Cur. Len.: " & Length

        If Length > 19 Then
            CurLen.ForeColor = Color.Red
        Else
            CurLen.ForeColor = Color.Blue
        End If
    End Sub

    ''' <summary>
    ''' Writes column 1 of every row, one per line, to a temp file named like the settings file; it
    ''' stops without writing if any cell is Nothing.
    ''' </summary>
    Private Sub tempSave_Click(sender As Object, e As EventArgs) Handles tempSave.Click
        'Saving current string settings, as a
        'XXXX_XXXXXX_someNameOFSetName.someAdd

        Dim FullPath As String = "D:\Games\PSX\Persona.2.Innocent.Sin\Export\0063_SHOPS_CODE\EDITOR\TEMP_TEXT\"

        If RadioFile.Checked Then
            FullPath += FileID.Text + "_"
        Else
            FullPath += "0000_"
        End If

        FullPath += Offset.Text + "_" + SetName.Text + "_TEMP_TEXT.txt"

        Dim ToWrite As String = ""

        For Each row In DataGridView1.Rows

            If IsNothing(row.Cells(1).Value) Then
                MsgBox("Error reading tgable! Pleasem, resave!")
                Exit Sub
            End If
            ToWrite += row.Cells(1).Value.ToString + vbNewLine
        Next

        My.Computer.FileSystem.WriteAllText(FullPath, ToWrite, False)
    End Sub

    ''' <summary>
    ''' Reads a temp file back into column 1, line by line, matched by row index.
    ''' </summary>
    Private Sub tempLoad_Click(sender As Object, e As EventArgs) Handles tempLoad.Click
        'Parsing SetName from file
        Form1.OpenFileDialog1.InitialDirectory = "D:\Games\PSX\Persona.2.Innocent.Sin\Export\0063_SHOPS_CODE\EDITOR\TEMP_TEXT\"
        If Form1.OpenFileDialog1.ShowDialog = DialogResult.OK Then
            Dim text As String = My.Computer.FileSystem.ReadAllText(Form1.OpenFileDialog1.FileName)
            Dim subtext() As String = Split(text, vbNewLine)

            ' ReDim Preserve fits the array to the row count: extra lines, such as the empty one
            ' after the last line break tempSave_Click writes, are dropped, and missing ones
            ' become Nothing.
            ReDim Preserve subtext(DataGridView1.Rows.Count - 1)

            For Each row In DataGridView1.Rows
                row.Cells(1).Value = subtext(DataGridView1.Rows.IndexOf(row))
            Next

        End If
    End Sub

    ''' <summary>
    ''' Checks the 32-bit word at the patch offset of the chosen file and replaces it only when it
    ''' holds the expected value.
    ''' </summary>
    Private Sub PatchFileBtn_Click(sender As Object, e As EventArgs) Handles PatchFileBtn.Click
        'load file to work with

        Dim NewISOTools As New ISOTools

        If IsNumeric(patchFileID.Text) = False Then
            MsgBox("FILE ID IS NOT NUMERIC!", MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical)
            Exit Sub
        End If

        If IsNumeric(patchOffset.Text) = False Then
            MsgBox("FILE OFFSET IS NOT NUMERIC!", MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical)
            Exit Sub
        End If

        Dim patchCDfile As Byte()

        If PatchFileRadio.Checked Then
            patchCDfile = NewISOTools.getCDfile(UserPath.Text, files1.Item(patchFileID.Text).Sector, files1.Item(patchFileID.Text).Size).ToArray
        Else 'using special location
            'Exeption for SLPS_0021 Location of [09]menu text file
            patchCDfile = NewISOTools.getCDfile(UserPath.Text, 28, 1816576).ToArray
        End If

        Dim OpCode = BitConverter.ToInt32(patchCDfile, patchOffset.Text)

        If OpCode = &HC024000 Then 'jal 80090000
            MsgBox("Already patched with 80090000! ;)", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information)
            Exit Sub
        ElseIf OpCode <> &HC0064C0 Then 'jal 80019300
            MsgBox("Wrong 80019300 call!", MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical)
            Exit Sub
        Else
            ' The bytes 00 40 02 0C read back as 0C024000, the value tested above, so a second run
            ' reports the file as already patched.
            patchCDfile(patchOffset.Text) = &H0
            patchCDfile(patchOffset.Text + 1) = &H40
            patchCDfile(patchOffset.Text + 2) = &H2
            patchCDfile(patchOffset.Text + 3) = &HC
        End If

        If PatchFileRadio.Checked Then 'Using fileLogic
            NewISOTools.saveCDfile(UserPath.Text, files1.Item(patchFileID.Text).Sector, files1.Item(patchFileID.Text).Size, patchCDfile)
        Else 'using special location
            'Exeption for SLPS_0021 Location of [09]menu text file
            NewISOTools.saveCDfile(UserPath.Text, 28, 1816576, patchCDfile)
        End If

        MsgBox("Succesfull patched.", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information)
    End Sub

    ''' <summary>
    ''' Writes the English column, one row per line, to a temp file beside the grid text files.
    ''' </summary>
    Private Sub EngSave_Click(sender As Object, e As EventArgs) Handles EngSave.Click
        'Saving Eng file
        Dim FullPath As String = "D:\Games\PSX\Persona.2.Innocent.Sin\Export\0063_SHOPS_CODE\EDITOR\TEMP_TEXT\"
        If RadioFile.Checked Then
            FullPath += FileID.Text + "_"
        Else
            FullPath += "0000_"
        End If
        FullPath += Offset.Text + "_" + SetName.Text + "_ENG_TEXT.txt"

        Dim ToWrite As String = ""

        For Each row In DataGridView1.Rows
            ToWrite += row.Cells(2).Value.ToString + vbNewLine
        Next

        My.Computer.FileSystem.WriteAllText(FullPath, ToWrite, False)


    End Sub


End Class
