''' <summary>
''' Converts the game's binary script resources into editable code page 1251 text, and packs edited
''' text back into binary. For event scripts, ParseResource splits a file into header, character
''' records, reference table, script table and text bytes. ParseText cuts the text bytes into
''' dialogs, and compileData plus CombineParsedText write them as one text file. importTextFile
''' later reads that file back, re-encodes it and patches the text pointers. Contact and summon
''' files take a parallel path through MakeExportFile/importContactFile and
''' MakeSummonExport/convertSummonScript, while GenerateMenu and GenerateConfigMenu build menu
''' blocks straight from strings. All paths share the color, special-code and name tables built in
''' the constructor; ParseResource must run before ParseText on the same ScriptFile, because it
''' fills the text bytes and text pointers that ParseText walks.
''' </summary>
Public Class ScriptTools
    ''' <summary>
    ''' Set to True by ExportTextFile when an English companion file exists. Nothing in this class
    ''' clears it, so it stays True for later calls on the same instance.
    ''' </summary>
    Public Eng As Boolean
    ''' <summary>
    ''' Reset by every ParseResource call and incremented once per reference entry that points to
    ''' text. After ExportTextFile it therefore holds the count for the Japanese file, which is
    ''' parsed last.
    ''' </summary>
    Public JapTextCounter As Integer
    ''' <summary>
    ''' Pairs of color byte and tag name. ParseText finds by code to print [col=name];
    ''' importTextFile and the contact and summon importers find by name. A name or code missing
    ''' from the list makes Find return Nothing, and reading .code or .value from it throws
    ''' NullReferenceException.
    ''' </summary>
    Public ColorCodes As List(Of CodeObject)
    ''' <summary>
    ''' Pairs of 16-bit character code and bracket name. Lookups by code and by name both take the
    ''' first match, so list order decides which name a code exports as.
    ''' </summary>
    Public SpecialCodes As List(Of CodeObject)
    ''' <summary>
    ''' Literal substrings that ParseText, MakeExportFile and MakeSummonExport replace, in list
    ''' order, in decoded Japanese text. None of the import methods here maps them back.
    ''' </summary>
    Public Names As List(Of NameElement)
    Sub New()
        ColorCodes = New List(Of CodeObject)
        With ColorCodes
            ' Each code is the argument of the 1D 12 color control word. For example, [col=yellow]
            ' is packed as 1D 12 0B 00, since 11 is 0x0B.
            .Add(New CodeObject With {.code = 11, .value = "yellow"})
            .Add(New CodeObject With {.code = 1, .value = "white"})
            .Add(New CodeObject With {.code = 3, .value = "gray"})
            .Add(New CodeObject With {.code = 5, .value = "pink"})
            .Add(New CodeObject With {.code = 7, .value = "blue"})
            .Add(New CodeObject With {.code = 9, .value = "green"})
            .Add(New CodeObject With {.code = 13, .value = "orange"})
            .Add(New CodeObject With {.code = 4, .value = "gray4"})
            .Add(New CodeObject With {.code = 18, .value = "color18"})
        End With
        SpecialCodes = New List(Of CodeObject)
        With SpecialCodes
            ' Codes are written as little-endian 16-bit words. 448 is 0x01C0, so [Jkrestik]
            ' becomes bytes C0 01, and ParseText maps the word 0x01C0 back to the same tag.
            .Add(New CodeObject With {.code = 448, .value = "Jkrestik"})
            .Add(New CodeObject With {.code = 760, .value = "Jkvadrat"})
            .Add(New CodeObject With {.code = 835, .value = "Jcircle"})
            .Add(New CodeObject With {.code = 1602, .value = "Jtreug"})
            .Add(New CodeObject With {.code = 1643, .value = "JskobkL"})
            .Add(New CodeObject With {.code = 1644, .value = "JskobkR"})
            .Add(New CodeObject With {.code = 1662, .value = "Jheart"})
            .Add(New CodeObject With {.code = 1780, .value = "Jdoublekrug"})
            .Add(New CodeObject With {.code = 1807, .value = "Jmelody"})
            .Add(New CodeObject With {.code = 1814, .value = "Jfilledkrug"})
            .Add(New CodeObject With {.code = 1815, .value = "Jfilledtriag"})
            .Add(New CodeObject With {.code = 2026, .value = "Jstar"})
            .Add(New CodeObject With {.code = 2414, .value = "Jmale"})
            .Add(New CodeObject With {.code = 2415, .value = "Jfemale"})
            ' The tags that the contact and summon exports write for these two codes. Export looks
            ' codes up by the first match, Jmale and Jfemale.
            .Add(New CodeObject With {.code = 2414, .value = "man"})
            .Add(New CodeObject With {.code = 2415, .value = "woman"})
            .Add(New CodeObject With {.code = 2457, .value = "Jcircle2"})
            .Add(New CodeObject With {.code = 2476, .value = "JrotateL"})
            .Add(New CodeObject With {.code = 2477, .value = "JrotateR"})
            .Add(New CodeObject With {.code = 2499, .value = "Jsquare2"})
        End With
        ' Replacement is a plain String.Replace, so each Codes string is swapped wherever it
        ' occurs in a dialog, including inside longer text.
        Names = New List(Of NameElement)
        Names.Add(New NameElement With {.Codes = ",-", .Dehash = "Майя"})
        Names.Add(New NameElement With {.Codes = "ыь", .Dehash = "Эйкичи"})
        Names.Add(New NameElement With {.Codes = "2ѓ>", .Dehash = "Гинко"})
        Names.Add(New NameElement With {.Codes = "БУ", .Dehash = "Лиза"})
        Names.Add(New NameElement With {.Codes = "Г{""ѓ", .Dehash = "Продавщица"})
        Names.Add(New NameElement With {.Codes = "].[", .Dehash = "]Джун["})
        Names.Add(New NameElement With {.Codes = "M5З", .Dehash = "Юкино"})
    End Sub

    ''' <summary>
    ''' Rebuilds a binary event script from the text that ExportTextFile writes. The five section
    ''' markers must alternate with the four data lines, marker first, and each data line holds
    ''' comma-separated decimal Int32 values. Any failed check shows a message box and returns
    ''' before anything is written. DialCount and LineCount are ByRef and only added to, so a caller
    ''' can total several files.
    ''' </summary>
    Sub importTextFile(ByVal inputJfile As String, ByRef DialCount As Integer, ByRef LineCount As Integer) 'пересобрать файл скрипта событий из .txt 
        Dim mainList As List(Of Byte) = New List(Of Byte)
        Dim TextPointers As List(Of Integer) = New List(Of Integer)
        ' Code page 1251 is the same encoding ExportTextFile uses when writing.
        Dim data As String = My.Computer.FileSystem.ReadAllText(inputJfile, System.Text.Encoding.GetEncoding(1251))
        ' The markers are checked by fixed index, so a file with too few lines throws
        ' ArgumentOutOfRangeException at the first missing index instead of showing a message.
        Dim lines As List(Of String) = Split(data, vbCrLf).ToList()
        If lines(0) <> "-----INIT SECTION" Then
            MsgBox("File not valid (no init section)")
        ElseIf lines(2) <> "-----CHARACTER DATA SECTION" Then
            MsgBox("File not valid (no chardata section)")
        ElseIf lines(4) <> "-----POINTERS DATA SECTION" Then
            MsgBox("File not valid (no pointers section)")
        ElseIf lines(6) <> "-----SCRIPT DATA SECTION" Then
            MsgBox("File not valid (no script section)")
        ElseIf lines(8) <> "-----TEXT SECTION" Then
            MsgBox("File not valid (no TEXT section)")
        Else
            ' The six values are, in order, hz1, CharsPointer, CharsCount, RefsTablePointer,
            ' ScriptTablePointer and StartTextPointer, as compileData writes them. Each is
            ' appended as four little-endian bytes, so the later checks can read CharsCount,
            ' RefsTablePointer, ScriptTablePointer and StartTextPointer back from mainList at byte
            ' offsets 8, 12, 16 and 20.
            Dim iniSect As List(Of String) = Split(lines(1), ",").ToList()
            If iniSect.Count <> 6 Then
                MsgBox("Not valid init section!")
            Else
                For Each it As String In iniSect
                    If Not IsNumeric(it) Then
                        MsgBox("Not numeric in INIT sect")
                        Return
                    Else
                        mainList.AddRange(BitConverter.GetBytes(Convert.ToInt32(it)).ToList())
                    End If
                Next
                Dim CharSect As List(Of String) = Split(lines(3), ",").ToList()
                ' The character section must hold CharsCount records of 72 bytes as 4-byte values.
                ' CharsCount 3 needs 3 * 72 / 4 = 54 values.
                If CharSect.Count <> BitConverter.ToInt32(mainList.ToArray, 8) * 72 / 4 Then
                    MsgBox("Not valid CHAR section!")
                Else
                    For Each it As String In CharSect
                        If Not IsNumeric(it) Then
                            MsgBox("Not numeric in CHAR sect")
                            Return
                        Else
                            ' Sections are appended back to back after the 24-byte header, and the
                            ' header values are copied unchanged. The stored offsets therefore
                            ' describe the output only when the source file laid its sections out
                            ' in the same order without gaps.
                            mainList.AddRange(BitConverter.GetBytes(Convert.ToInt32(it)).ToList())
                        End If
                    Next
                    Dim RefSect As List(Of String) = Split(lines(5), ",").ToList()
                    ' The reference table spans ScriptTablePointer minus RefsTablePointer bytes.
                    ' With 256 and 320 that is 64 bytes, so 16 values, read as 8 pairs of code
                    ' word and address.
                    If RefSect.Count <> (BitConverter.ToInt32(mainList.ToArray, 16) - BitConverter.ToInt32(mainList.ToArray, 12)) / 4 Then
                        MsgBox("Not valid REFS section!")
                    Else
                        For i As Integer = 0 To RefSect.Count - 1
                            If Not IsNumeric(RefSect(i)) Then
                                MsgBox("Not numeric in REFS sect")
                                Return
                            Else
                                ' Even indices are code words and odd indices the address that
                                ' follows them. A code word whose low three bytes are 13 00 00
                                ' marks a text reference, and its address is a file offset into
                                ' mainList that the text pass overwrites. For example, 0x05000013
                                ' gives bytes 13 00 00 05 and matches.
                                If i Mod 2 = 0 Then
                                    Dim b() As Byte = BitConverter.GetBytes(Convert.ToInt32(RefSect(i)))
                                    If b(0) = 19 And b(1) = 0 And b(2) = 0 Then 'Если 19 00 00 XXXX, то нужно запомнить адрес начала текста этой надписи
                                        TextPointers.Add(RefSect(i + 1))
                                    End If
                                End If
                                mainList.AddRange(BitConverter.GetBytes(Convert.ToInt32(RefSect(i))).ToList())
                            End If
                        Next
                        Dim ScriptSect As List(Of String) = Split(lines(7), ",").ToList()
                        ' The script section must fill the gap up to the text: ScriptTablePointer
                        ' 320 and StartTextPointer 400 require 20 values.
                        If ScriptSect.Count <> (BitConverter.ToInt32(mainList.ToArray, 20) - BitConverter.ToInt32(mainList.ToArray, 16)) / 4 Then
                            MsgBox("Not valid SCRIPT section!")
                        Else
                            For Each it As String In ScriptSect
                                If Not IsNumeric(it) Then
                                    MsgBox("Not numeric in SCRIPT sect")
                                    Return
                                Else
                                    mainList.AddRange(BitConverter.GetBytes(Convert.ToInt32(it)).ToList())
                                End If
                            Next

                            'НАКОНЕЦ(!) Перейдем к секции текста

                            Dim textSt As Boolean = True 'если True, то ожидаем увидеть номер диалога
                            ' The text section is everything after its marker line, taken from the
                            ' raw file so that its line breaks stay in place. The scan below works
                            ' on characters, not on the split lines.
                            Dim ln As String = (Split(data, "-----TEXT SECTION" & vbCrLf).ToList())(1)
                            Dim curS As Integer = 0
                            Dim TextBlock As New List(Of Byte)
                            ' Counts dialog ends. It starts at 0 because the first text pointer is
                            ' left as read from the reference section. Each end tag patches the
                            ' pointer of the following dialog with the current length of
                            ' TextBlock, which is the byte offset where that dialog starts inside
                            ' the text.
                            Dim Textcounter As Integer = 0
                            ' Each branch moves curS itself. The loop stops once curS reaches the
                            ' last character, so that character is never encoded.
                            Do
                                ' A \\ pair marks an English reference line written by
                                ' CombineParsedText, and getEndOfLine skips the rest of it.
                                If ln(curS) = "\" And ln(curS + 1) = "\" Then
                                    getEndOfLine(ln, curS)
                                    Continue Do
                                End If
                                ' getFromSkobki returns the tag text and leaves curS just past the
                                ' closing bracket.
                                If ln(curS) = "[" Then
                                    Dim sk As Object = getFromSkobki(ln, curS)

                                    ' Only the first numeric tag after a dialog end counts as the
                                    ' dialog index [i], and skipping two characters drops its line
                                    ' break. Numeric tags met while textSt is False reach the
                                    ' raw-word branch further down instead.
                                    If IsNumeric(sk) And textSt Then 'Если это номер диалога, то заносим его в лог
                                        textSt = False
                                        DialCount += 1
                                        curS += 2
                                        Continue Do
                                    ElseIf sk = "EOD" Then
                                        ' Writes the words 0x1106, 0x1102 and 0x1103, the sequence
                                        ' that ParseText prints as [EOD].
                                        TextBlock.AddRange({&H6, &H11, &H2, &H11, &H3, &H11})
                                        Textcounter += 1
                                        ' More end tags than text pointers stops the scan and
                                        ' drops the remaining text. Textcounter then equals the
                                        ' pointer count, so the check after the loop reports the
                                        ' mismatch.
                                        If Textcounter > TextPointers.Count - 1 Then Exit Do
                                        ' Only the low three bytes of the pointer are replaced;
                                        ' the fourth keeps its imported value. A first dialog of
                                        ' 30 bytes plus the 6-byte terminator gives a Count of 36,
                                        ' written as 24 00 00.
                                        mainList(TextPointers(Textcounter)) = BitConverter.GetBytes(TextBlock.Count)(0)
                                        mainList(TextPointers(Textcounter) + 1) = BitConverter.GetBytes(TextBlock.Count)(1)
                                        mainList(TextPointers(Textcounter) + 2) = BitConverter.GetBytes(TextBlock.Count)(2)
                                        ' The two skipped characters are the line break that
                                        ' CombineParsedText puts after each dialog, and textSt
                                        ' goes back to expecting the next [i].
                                        curS += 2
                                        textSt = True
                                        Continue Do
                                    ElseIf sk = "EOD723" Then
                                        ' Same as [EOD], except the first word is 0x1107.
                                        TextBlock.AddRange({&H7, &H11, &H2, &H11, &H3, &H11})
                                        Textcounter += 1
                                        If Textcounter > TextPointers.Count - 1 Then Exit Do
                                        mainList(TextPointers(Textcounter)) = BitConverter.GetBytes(TextBlock.Count)(0)
                                        mainList(TextPointers(Textcounter) + 1) = BitConverter.GetBytes(TextBlock.Count)(1)
                                        mainList(TextPointers(Textcounter) + 2) = BitConverter.GetBytes(TextBlock.Count)(2)
                                        curS += 2
                                        textSt = True
                                        Continue Do
                                    ElseIf sk = "EOD3" Then
                                        ' A bare 0x1103 end word, which ParseText prints as
                                        ' [EOD3].
                                        TextBlock.AddRange({&H3, &H11})
                                        Textcounter += 1
                                        If Textcounter > TextPointers.Count - 1 Then Exit Do
                                        mainList(TextPointers(Textcounter)) = BitConverter.GetBytes(TextBlock.Count)(0)
                                        mainList(TextPointers(Textcounter) + 1) = BitConverter.GetBytes(TextBlock.Count)(1)
                                        mainList(TextPointers(Textcounter) + 2) = BitConverter.GetBytes(TextBlock.Count)(2)
                                        curS += 2
                                        textSt = True
                                        Continue Do
                                    ElseIf sk = "EOw" Then
                                        ' Writes 0x1106 0x1102 without an end word. The dialog
                                        ' stays open, no pointer is patched, and the line break
                                        ' after the tag is encoded as its own 01 11.
                                        TextBlock.AddRange({&H6, &H11, &H2, &H11})
                                        Continue Do
                                    ElseIf sk = "EndSelection" Then
                                        ' Ends a selection dialog with 0x1109 0x1102 0x1103.
                                        TextBlock.AddRange({&H9, &H11, &H2, &H11, &H3, &H11})
                                        Textcounter += 1
                                        ' Here an overflow undoes the increment, so the final
                                        ' check stays quiet. With 5 pointers, a fifth end reaching
                                        ' this branch raises Textcounter to 5, steps it back to 4
                                        ' and leaves the loop with 4 = 5 - 1.
                                        If Textcounter > TextPointers.Count - 1 Then
                                            Textcounter -= 1
                                            Exit Do
                                        End If
                                        mainList(TextPointers(Textcounter)) = BitConverter.GetBytes(TextBlock.Count)(0)
                                        mainList(TextPointers(Textcounter) + 1) = BitConverter.GetBytes(TextBlock.Count)(1)
                                        mainList(TextPointers(Textcounter) + 2) = BitConverter.GetBytes(TextBlock.Count)(2)
                                        curS += 2
                                        textSt = True
                                        Continue Do
                                    ElseIf sk = "EOF" Then
                                        ' A final terminator closes the last dialog without
                                        ' patching anything, since that dialog's start was set by
                                        ' the previous end tag.
                                        TextBlock.AddRange({&H6, &H11, &H2, &H11, &H3, &H11})
                                        Exit Do
                                    ElseIf sk = "EOF3" Then
                                        TextBlock.AddRange({&H3, &H11})
                                        Exit Do
                                    ElseIf sk = "EOF723" Then
                                        TextBlock.AddRange({&H7, &H11, &H2, &H11, &H3, &H11})
                                        Exit Do
                                    ElseIf sk = "name" Then
                                        ' [name] and [surname] become the words 0x1112 and 0x1113.
                                        TextBlock.AddRange({&H12, &H11})
                                        Continue Do
                                    ElseIf sk = "surname" Then
                                        TextBlock.AddRange({&H13, &H11})
                                        Continue Do
                                    ElseIf sk = "pause" Then
                                        ' A pause is the word 0x1205 plus a 16-bit argument taken
                                        ' from what follows the tag. A bracketed argument such as
                                        ' [pause][30] gives 05 12 1E 00; it is stored through one
                                        ' byte, so it must be 0 to 255 or the conversion throws
                                        ' OverflowException. A plain character c gives the
                                        ' absolute value of Asc(c) - 0x20, and a line break gives
                                        ' 0x0F.
                                        TextBlock.AddRange({&H5, &H12})
                                        If ln(curS) <> vbCr And ln(curS) <> "[" Then
                                            TextBlock.AddRange({CByte(Math.Abs(Asc(ln(curS)) - &H20)), &H0})
                                            curS = curS + 1
                                            Continue Do
                                        ElseIf ln(curS) = "[" Then
                                            TextBlock.Add(getFromSkobki(ln, curS))
                                            TextBlock.Add(&H0)
                                            Continue Do
                                        Else
                                            TextBlock.AddRange({&HF, &H0})
                                            Continue Do
                                        End If
                                    ElseIf sk = "SelectionMenu" Then
                                        ' Only 0x1208 is written here. The [n] that ParseText
                                        ' prints after it is numeric while textSt is False, so the
                                        ' raw-word branch adds it: [SelectionMenu][2] becomes 08
                                        ' 12 02 00.
                                        TextBlock.AddRange({&H8, &H12})
                                        Continue Do
                                    ElseIf sk = "EOw0000" Then
                                        TextBlock.AddRange({&H0, &H0})
                                        Continue Do
                                    ElseIf IsNumeric(sk) Then
                                        ' Any other numeric tag is stored as a little-endian
                                        ' Int16, so [4609] becomes 01 12. Values outside -32768 to
                                        ' 32767 throw OverflowException.
                                        TextBlock.AddRange(BitConverter.GetBytes(Convert.ToInt16(sk)).ToList())
                                        Continue Do
                                    ElseIf sk.Length > 4 Then
                                        Dim cn As String = sk
                                        If cn.Substring(0, 4) = "col=" Then
                                            ' [col=name] becomes 1D 12, the color code and 00. An
                                            ' unknown name throws NullReferenceException on .code.
                                            Dim chb As Byte = ColorCodes.Find(Function(q) q.value = cn.Substring(4)).code
                                            TextBlock.AddRange({&H1D, &H12}) 'запись кода начала цвета текста
                                            TextBlock.AddRange({chb, 0}) 'запись кода собственно цвета
                                            Continue Do
                                        Else
                                            Dim sc As CodeObject = SpecialCodes.Find(Function(q) q.value = sk)
                                            If Not IsNothing(sc) Then
                                                TextBlock.AddRange(BitConverter.GetBytes(Convert.ToInt16(sc.code)).ToList())
                                                Continue Do
                                            End If
                                        End If
                                    End If
                                End If
                                ' Outside tags, a tab becomes the word 0x1120. A line break,
                                ' either CRLF or a lone LF, becomes 0x1101 and is counted in
                                ' LineCount.
                                If ln(curS) = vbTab Then
                                    TextBlock.AddRange({&H20, &H11}) 'код для красной точки (табуляция)
                                    curS += 1
                                ElseIf ln(curS) & ln(curS + 1) = vbCrLf Then 'перенос строки?
                                    TextBlock.AddRange({&H1, &H11}) 'код буквы
                                    LineCount += 1
                                    curS += 2
                                ElseIf ln(curS) = vbLf Then
                                    TextBlock.AddRange({&H1, &H11}) 'код буквы
                                    LineCount += 1
                                    curS += 1
                                Else
                                    ' With NewTextMODE checked, runs of printable characters are
                                    ' packed. A run stops at a control character or [, and curS is
                                    ' stepped back so that the shared curS += 1 lands on that stop
                                    ' character. One or two characters stay as plain words. Longer
                                    ' runs become a count byte, 0x20, the raw bytes, and a 00 pad
                                    ' when the count is odd: Hello becomes 05 20 48 65 6C 6C 6F
                                    ' 00, which ParseText reads through its 0x2000 branch.
                                    If Form1.NewTextMODE.Checked Then
                                        Dim TempBlock As New List(Of Byte)
                                        Do
                                            If Asc(ln(curS)) < &H20 Or Asc(ln(curS)) = &H5B Then
                                                curS -= 1
                                                Exit Do
                                            End If
                                            TempBlock.Add(CByte(Asc(ln(curS))))
                                            curS += 1
                                        Loop
                                        If TempBlock.Count = 1 Then
                                            TextBlock.AddRange({TempBlock(0), &H0}) 'код буквы
                                        ElseIf TempBlock.Count = 2 Then
                                            TextBlock.AddRange({TempBlock(0), &H0, TempBlock(1), &H0}) 'код буквы
                                        Else
                                            ' CByte throws OverflowException for a run longer than
                                            ' 255 characters.
                                            TextBlock.Add(CByte(TempBlock.Count))
                                            TextBlock.Add(&H20)
                                            TextBlock.AddRange(TempBlock)
                                            If TempBlock.Count And 1 Then TextBlock.Add(&H0)
                                        End If
                                    Else
                                        ' Otherwise every character is its own word with high byte
                                        ' 00, which ParseText's fallback reads back from the low
                                        ' byte.
                                        TextBlock.AddRange({CByte(Asc(ln(curS))), &H0}) 'код буквы
                                    End If
                                    curS += 1
                                End If
                            Loop While curS < ln.Length - 1
                            ' A correct file ends with Textcounter one below the pointer count,
                            ' because the first pointer is never patched. A mismatch only shows a
                            ' message; the file is still written.
                            If Textcounter <> TextPointers.Count - 1 Then
                                MsgBox("Pointers dont match text!" & vbCrLf & inputJfile & vbCrLf & "EODs: " & Textcounter + 1 & " <> pointers: " & TextPointers.Count)
                            End If
                            ' The text bytes follow the script section directly, with no padding.
                            mainList.AddRange(TextBlock)

                            ' The output goes beside the input with .TRNSL appended to its full
                            ' name, and an existing file is overwritten.
                            My.Computer.FileSystem.WriteAllBytes(inputJfile & ".TRNSL", mainList.ToArray(), False)
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reads a bracketed tag. x must point at [, and on return x is one past the matching ]. For tx
    ''' = ab[EOD]... and x = 2, the result is EOD with x = 7. There is no nesting, and a missing ]
    ''' runs x off the end of the string, which throws IndexOutOfRangeException.
    ''' </summary>
    Function getFromSkobki(ByRef tx As String, ByRef x As Integer) 'Получение значения из квадратных скобок начиная с x (указываем на открывающий символ [)
        x += 1
        Dim dt As String = ""
        Do While tx(x) <> "]"
            dt = dt & tx(x)
            x += 1
        Loop
        x += 1 'Передвигаем на следующий символ
        Return dt
    End Function

    ''' <summary>
    ''' Moves x to the start of the next line. It stops on the CR of a CRLF, or on the character
    ''' before a lone LF, then steps two places. For \\ hi, CRLF, X starting at 0, it stops at 5 and
    ''' returns 7, the X.
    ''' </summary>
    Sub getEndOfLine(ByRef tx As String, ByRef x As Integer) 'Просто передвинуть указатель x до конца строки/файла
        Do
            x += 1
        Loop While tx(x) <> vbCr And tx(x + 1) <> vbLf
        x += 2
    End Sub

    ''' <summary>
    ''' Exports an event script to text. The Japanese file is required and the English one is
    ''' optional. Both are parsed the same way, except that the English text uses single-byte
    ''' decoding. The text sections are then joined dialog by dialog and saved after the data
    ''' sections as the input path plus .txt, in code page 1251.
    ''' </summary>
    Sub ExportTextFile(ByVal inputJfile As String, inputEfile As String) 'Экспорт текста (словаря из файла)
        If Not System.IO.File.Exists(inputJfile) Then
            MsgBox("Japanese resource file not found!!", MsgBoxStyle.Critical)
            Return
        End If
        Dim JRes As ScriptFile = New ScriptFile, ERes As ScriptFile = New ScriptFile
        Dim JBytes() As Byte = My.Computer.FileSystem.ReadAllBytes(inputJfile)

        JRes.filename = System.IO.Path.GetFileNameWithoutExtension(inputJfile)
        If System.IO.File.Exists(inputEfile) Then
            'есть английская версия диалогов
            Eng = True
            ERes.filename = System.IO.Path.GetFileNameWithoutExtension(inputEfile)
            Dim EBytes() As Byte = My.Computer.FileSystem.ReadAllBytes(inputEfile)
            ' The English file is parsed first and ParseResource resets JapTextCounter, so the
            ' counter ends up describing the Japanese file.
            ParseResource(EBytes, ERes)
            ParseText(ERes, True)
        End If

        ParseResource(JBytes, JRes)
        ParseText(JRes, False)

        'компилируем данные в единый вид
        Dim TR As Object = CombineParsedText(ERes, JRes)
        If IsNothing(TR) Then Return
        Dim DT As Object = compileData(JRes)
        ' compileData has already run, but a Japanese file with no text bytes still writes
        ' nothing.
        If JRes.Text.Count = 0 Then Exit Sub

        My.Computer.FileSystem.WriteAllText(inputJfile & ".txt", DT & TR, False, System.Text.Encoding.GetEncoding(1251))
    End Sub

    ''' <summary>
    ''' Runs the same conversion as ExportTextFile on a Japanese file given as bytes, without an
    ''' English half. It returns the combined text, or an empty string when there is no text.
    ''' </summary>
    Function ConvertPSPTextFile(JapBytes() As Byte) 'конвертировать файл в текст
        Dim JRes As ScriptFile = New ScriptFile, ERes As ScriptFile = New ScriptFile
        ParseResource(JapBytes, JRes)
        ParseText(JRes, False)
        'компилируем данные в единый вид
        Dim TR As Object = CombineParsedText(ERes, JRes)
        If IsNothing(TR) Then Return ""
        Dim DT As Object = compileData(JRes)
        If JRes.Text.Count = 0 Then Return ""
        Return DT & TR
    End Function

    ''' <summary>
    ''' Writes the four data sections that importTextFile checks, each as one line of
    ''' comma-separated decimal values. These are the six header values, the character records read
    ''' as 4-byte integers, the reference table as flat code/address pairs, and the script table. No
    ''' text section is added here.
    ''' </summary>
    Function compileData(ByRef JRes As ScriptFile) 'компилируем данные секций
        Dim outS As String = "-----INIT SECTION" & vbCrLf
        outS = outS & String.Format("{0},{1},{2},{3},{4},{5}", JRes.hz1, JRes.CharsPointer, JRes.CharsCount, JRes.RefsTablePointer, JRes.ScriptTablePointer, JRes.StartTextPointer) & vbCrLf
        outS = outS & "-----CHARACTER DATA SECTION" & vbCrLf
        Dim arr() As Byte = JRes.CharsArr.ToArray
        ' CharsCount records of 72 bytes give CharsCount * 18 values.
        For i As Integer = 0 To JRes.CharsCount * 72 - 1 Step 4
            outS = outS & BitConverter.ToInt32(arr, i) & ","
        Next
        ' Drops the trailing comma left by the loop.
        outS = outS.Substring(0, outS.Length - 1)
        outS = outS & vbCrLf & "-----POINTERS DATA SECTION" & vbCrLf
        For i As Integer = 0 To JRes.refstable.Count - 1
            outS = outS & JRes.refstable(i) & ","
        Next
        outS = outS.Substring(0, outS.Length - 1)
        outS = outS & vbCrLf & "-----SCRIPT DATA SECTION" & vbCrLf
        For i As Integer = 0 To JRes.ScriptsTable.Count - 1
            outS = outS & JRes.ScriptsTable(i) & ","
        Next
        outS = outS.Substring(0, outS.Length - 1)
        outS = outS & vbCrLf
        Return outS
    End Function

    ''' <summary>
    ''' Builds the text section. For each Japanese dialog i it first writes, when English text
    ''' exists, a separator line and every English line prefixed with \\. It then writes a line [i]
    ''' and the Japanese dialog followed by a line break. For dialog 0 with English Hi and Japanese
    ''' ABC[EOD], the result is the separator, \\ Hi, [0], then ABC[EOD]. importTextFile skips the
    ''' \\ lines, reads [i] as the index, and its end tags skip the line break added here.
    ''' </summary>
    Function CombineParsedText(ByRef ERes As ScriptFile, ByRef JRes As ScriptFile) 'объединение распарсенных текстов в единый выходной
        Dim outS As String = "-----TEXT SECTION" & vbCrLf

        If Not IsNothing(ERes.ParsedText) Then
            ' Both files must split into the same number of dialogs so that English and Japanese
            ' lines pair by index; otherwise Nothing is returned.
            If ERes.ParsedText.Count <> JRes.ParsedText.Count Then
                MsgBox(String.Format("Error parsing text! Eng and jap dialogs doesnt have same count!!! {0} vs {1}", ERes.ParsedText.Count, JRes.ParsedText.Count))
                Return Nothing
            End If
        End If
        For i As Integer = 0 To JRes.ParsedText.Count - 1
            If Not IsNothing(ERes.ParsedText) Then
                Dim dialog As String() = Split(ERes.ParsedText(i), vbCrLf)
                outS = outS & "\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\" & vbCrLf
                For Each sx As String In dialog
                    outS = outS & "\\ " & sx & vbCrLf
                Next
            End If
            outS = outS & "[" & i & "]" & vbCrLf
            outS = outS & JRes.ParsedText(i) & vbCrLf
        Next
        Return outS
    End Function


    ''' <summary>
    ''' Cuts Res.Text into dialogs in Res.ParsedText. The Japanese form is read as 16-bit
    ''' little-endian words through get2 and turned into text with bracket tags, while the English
    ''' form is read byte by byte. A dialog ends whenever the position after a token equals a text
    ''' pointer other than the first one, or reaches the end of the text. The pointers are therefore
    ''' offsets from the start of the text bytes.
    ''' </summary>
    Sub ParseText(ByRef Res As ScriptFile, ByVal isEnglish As Boolean) 'разобрать текст секции текста на отдельные диалоги
        Res.ParsedText = New List(Of String) 'итоговый парсированный текст
        Dim curSt As Integer = 0
        Dim outS As String = ""
        ' With no text bytes, ParsedText stays an empty list, which ExportTextFile and
        ' ConvertPSPTextFile treat as nothing to write.
        If Res.Text.Count = 0 Then Return

        If Not isEnglish Then 'если секция японская:
            Dim TextBytes As List(Of Byte) = Res.Text
            Do
                ' Branch order matters: exact control words are tested before the generic 0x1000
                ' and 0x2000 bit tests.
                Dim shrt As Object = get2(TextBytes, curSt)
                If shrt = &H121D Then 'цвет
                    ' A color is 0x121D plus the color word, so bytes 1D 12 0B 00 print
                    ' [col=yellow]. An unlisted color code throws NullReferenceException on
                    ' .value.
                    outS = outS & "[col=" & ColorCodes.Find(Function(q) q.code = get2(TextBytes, curSt + 2)).value & "]"
                    curSt += 4
                ElseIf shrt = &H1101 Then 'перевод строки
                    outS = outS & vbCrLf
                    curSt += 2
                ElseIf shrt = &H1120 Then
                    outS = outS & " "
                    curSt += 2
                ElseIf shrt = &H1205 Then
                    ' Pause and selection-menu arguments are printed as decimal tags, which
                    ' importTextFile turns back into the argument word.
                    outS &= "[pause][" & get2(TextBytes, curSt + 2) & "]"
                    curSt += 4
                ElseIf shrt = &H1208 Then
                    outS &= "[SelectionMenu][" & get2(TextBytes, curSt + 2) & "]"
                    curSt += 4
                ElseIf shrt = &H1112 Then 'имя
                    outS = outS & "[name]"
                    curSt += 2
                ElseIf shrt = &H1113 Then 'фамилия
                    outS = outS & "[surname]"
                    curSt += 2
                ElseIf shrt = &H1109 AndAlso get2(TextBytes, curSt + 2) = &H1102 AndAlso get2(TextBytes, curSt + 4) = &H1103 Then
                    outS = outS & "[EndSelection]"
                    curSt += 6
                ElseIf shrt = &H1106 AndAlso get2(TextBytes, curSt + 2) = &H1102 Then
                    If get2(TextBytes, curSt + 4) = &H1103 Then
                        If curSt + 6 > TextBytes.Count - 1 Then
                            outS = outS & "[EOF]"
                        Else
                            outS = outS & "[EOD]"
                        End If
                        curSt += 6
                    Else
                        If curSt + 6 > TextBytes.Count - 1 Then
                            outS = outS & "[EOF]"
                        Else
                            outS = outS & "[EOw]"
                        End If
                        curSt += 4
                    End If
                ElseIf shrt = &H1103 Then
                    ' A lone end word is [EOF3] when curSt + 4 passes the last index, and [EOD3]
                    ' otherwise.
                    If curSt + 4 > TextBytes.Count - 1 Then
                        outS = outS & "[EOF3]"
                    Else
                        outS = outS & "[EOD3]"
                    End If
                    curSt += 2
                ElseIf shrt And &H1000 Then
                    Dim b0 As Byte = TextBytes(curSt)
                    Dim b1 As Byte = TextBytes(curSt + 1)
                    Dim strl As Integer = b1 And &HF
                    For i As Integer = 1 To strl 'выведем скобку с содержанием блока неизвестных данных
                        outS = outS & "[" & b0.ToString("X2") & b1.ToString("X2") & "]"
                        curSt += 2
                        b0 = TextBytes(curSt)
                        b1 = TextBytes(curSt + 1)
                    Next
                ElseIf shrt And &H2000 Then
                    ' Bit 0x2000 marks a packed run as importTextFile writes it in NewTextMODE.
                    ' The low byte is the character count, the characters follow one per byte, and
                    ' an odd count skips the pad byte. 05 20 plus Hello and 00 reads five
                    ' characters and moves curSt 2 + 5 + 1 = 8 bytes.
                    Dim strLen As Object = shrt And &HFF
                    curSt += 2
                    For j As Object = 1 To strLen
                        outS = outS & Chr(TextBytes(curSt))
                        curSt += 1
                    Next
                    If strLen And 1 Then curSt += 1
                Else
                    ' Remaining words are special characters when listed, and otherwise the low
                    ' byte as a character. Low bytes under 0x20 are moved up by 0x20, so the word
                    ' 0x0005 prints %.
                    Dim spc As CodeObject = SpecialCodes.Find(Function(q) q.code = shrt)
                    If IsNothing(spc) Then
                        Dim ch As Object = BitConverter.GetBytes(shrt)(0)
                        If ch < &H20 Then ch = ch + &H20
                        outS = outS & Chr(ch)
                    Else
                        outS = outS & "[" & spc.value & "]"
                    End If
                    curSt += 2
                End If
                ' The boundary test runs once per token, so a pointer that falls inside a
                ' multi-word token does not split there.
                Dim indx As Integer = Res.textPointers.FindIndex(Function(x) x = curSt)
                If indx > 0 Or curSt = Res.Text.Count Then
                    Res.ParsedText.Add(outS)
                    outS = ""
                End If
            Loop While curSt < TextBytes.Count - 1
        Else 'если секция английская:
            ' The English text uses one-byte codes: 1D plus a color byte, 01 for a line break, 12
            ' and 13 for the name fields, and 05 1E printed as [p]. Other bytes above 0x1F are
            ' copied as characters, and the rest are dropped. The boundary test sits only in the
            ' fallback branch, so a pointer right after a color, line break, name or [p] code does
            ' not end a dialog there.
            Dim Bt As Byte
            Do
                Bt = Res.Text(curSt)
                If Bt = &H1D Then 'цвет
                    Dim chb As Byte = Res.Text(curSt + 1)
                    ' English colors print as [name] without the col= prefix, unlike the Japanese
                    ' side.
                    outS = outS & "[" & ColorCodes.Find(Function(q) q.code = chb).value & "]"
                    curSt += 2
                ElseIf Bt = &H1 Then 'перевод строки
                    outS = outS & vbCrLf
                    curSt += 1
                ElseIf Bt = &H12 Then 'имя
                    outS = outS & "[name]"
                    curSt += 1
                ElseIf Bt = &H13 Then 'фамилия
                    outS = outS & "[surname]"
                    curSt += 1
                Else
                    If Bt = &H5 Then
                        If Res.Text(curSt + 1) = &H1E Then 'пауза с конечной точкой
                            outS = outS & "[p]"
                            curSt += 2
                            Continue Do
                        End If
                    End If
                    '------------------
                    If Bt > &H1F Then outS = outS & Chr(Bt) 'прочий символ - вперед!
                    curSt += 1
                    Dim indx As Integer = Res.textPointers.FindIndex(Function(x) x = curSt)
                    If (indx > 0 Or curSt = Res.Text.Count) Then
                        Res.ParsedText.Add(outS)
                        outS = ""
                    End If
                End If

            Loop While curSt < Res.Text.Count
            ' The English text returns before the Names replacement, which only applies to
            ' Japanese dialogs.
            Return
        End If
        For i = 0 To Res.ParsedText.Count - 1
            For Each nam As NameElement In Names
                Res.ParsedText(i) = Res.ParsedText(i).Replace(nam.Codes, nam.Dehash)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Splits a raw event script into the fields of Res. Six little-endian Int32 header values at
    ''' bytes 0 to 20 give the section offsets. The character records, reference table, script table
    ''' and the rest of the file as text are then copied out. Each reference entry is 8 bytes, a
    ''' code word and an address; for entries whose code starts 13 00 00, the Int32 found at their
    ''' address is kept as a text pointer.
    ''' </summary>
    Sub ParseResource(ByRef bytes() As Byte, ByRef Res As ScriptFile) 'обработка бинарного ресурса скрипта и размещение значений в списках
        JapTextCounter = 0

        Res.hz1 = BitConverter.ToInt32(bytes, 0)
        Res.CharsPointer = BitConverter.ToInt32(bytes, 4)
        Res.CharsCount = BitConverter.ToInt32(bytes, 8)
        Res.RefsTablePointer = BitConverter.ToInt32(bytes, 12)
        Res.ScriptTablePointer = BitConverter.ToInt32(bytes, 16)
        Res.StartTextPointer = BitConverter.ToInt32(bytes, 20)

        Res.textPointers = New List(Of Integer)
        Res.CharsArr = New List(Of Byte)
        Res.refstable = New List(Of Integer)
        Res.ScriptsTable = New List(Of Integer)
        Res.Text = New List(Of Byte)

        Dim engTxt As New List(Of Integer) 'Для хранения таблицы указателей секции текста  

        ' CharsPointer is the offset of the character records, CharsCount * 72 bytes in all.
        For i As Integer = Res.CharsPointer To Res.CharsCount * 72 + Res.CharsPointer - 1
            Res.CharsArr.Add(bytes(i))
        Next
        'Читаем таблицу ССЫЛОК на текст


        For i As Integer = Res.RefsTablePointer To Res.ScriptTablePointer - 1 Step 8
            ' For an entry 13 00 00 00 40 01 00 00, the address is 0x140 = 320, and the Int32
            ' stored at file offset 320 becomes a text pointer.
            Dim codeWord As UInt32 = BitConverter.ToInt32(bytes, i)
            Dim txtadr As UInt32 = BitConverter.ToInt32(bytes, i + 4)
            If bytes(i) = &H13 And bytes(i + 1) = &H0 And bytes(i + 2) = &H0 Then
                engTxt.Add(CInt(txtadr))
                JapTextCounter += 1
            End If
            ' Both words go into refstable, so it holds two values per entry in file order. This
            ' is the flat layout that compileData writes and importTextFile walks in pairs.
            Res.refstable.Add(codeWord)
            Res.refstable.Add(txtadr)
        Next
        'Читаем таблицу ссылок на текст в массив указателей (elempointers)
        For Each hx As Integer In engTxt
            ' Pointers are kept in reference-table order, which is the order ParseText and
            ' importTextFile use to match them to dialogs.
            Res.textPointers.Add(BitConverter.ToInt32(bytes, hx))
        Next

        ' The script table is copied as Int32 values without being interpreted.
        For j As Integer = Res.ScriptTablePointer To Res.StartTextPointer - 1 Step 4
            Dim entries As Integer = BitConverter.ToInt32(bytes, j)
            Res.ScriptsTable.Add(entries)
        Next
        ' The text runs from StartTextPointer to the last byte of the file.
        For j As Integer = Res.StartTextPointer To UBound(bytes)
            Res.Text.Add(bytes(j))
        Next

    End Sub

    ''' <summary>
    ''' Returns a little-endian 16-bit value: bytes 1D 12 give 0x1D + 0x12 * 0x100 = 0x121D. Index +
    ''' 1 must be inside the list.
    ''' </summary>
    Function get2(ByRef f As List(Of Byte), ByVal Index As Integer) 'получение 16-битного значения из массива(листа) f по байту индекса
        Return f(Index) + f(Index + 1) * &H100
    End Function

    ''' <summary>
    ''' Builds a little-endian 32-bit value from four bytes into a Long.
    ''' </summary>
    Function Read32bitNum(ByRef f() As Byte, ByVal bytenum As Integer) 'получение 32-битного значения из массива байтов f по байту indx
        Dim outNum As Long = f(bytenum) + f(bytenum + 1) * &H100 + f(bytenum + 2) * &H10000 + f(bytenum + 3) * &H1000000
        Return outNum
    End Function

    ''' <summary>
    ''' Builds a menu block from strings: an Int32 count, one 4-byte offset slot per string, then
    ''' the encoded strings. With addRLEheader checked, an 8-byte header starting 01 00 00 00 comes
    ''' first and its bytes 4 to 6 later get the total length. The slots then sit 8 bytes later, and
    ''' their offsets are counted from after that header. For {"A"} without a header, the result is
    ''' 01 00 00 00, 08 00 00 00, 41 00 01 11 03 11.
    ''' </summary>
    Function GenerateMenu(ByRef txt() As String) 'собираем меню из массива строк
        Dim outb As New List(Of Byte)
        If Form1.addRLEheader.Checked Then outb.AddRange({1, 0, 0, 0, 0, 0, 0, 0})
        outb.AddRange(BitConverter.GetBytes(UBound(txt) + 1).ToList())

        For j = 0 To UBound(txt)
            outb.AddRange({0, 0, 0, 0})
        Next

        For i As Integer = 0 To UBound(txt)
            If Form1.addRLEheader.Checked Then
                ' Only the low three bytes of a slot are written, and its fourth byte stays 00.
                ' With the header and one string, the slot at 12 gets 16 - 8 = 8.
                outb(i * 4 + 12) = BitConverter.GetBytes(outb.Count - 8)(0)
                outb(i * 4 + 13) = BitConverter.GetBytes(outb.Count - 8)(1)
                outb(i * 4 + 14) = BitConverter.GetBytes(outb.Count - 8)(2)
            Else
                outb(i * 4 + 4) = BitConverter.GetBytes(outb.Count)(0)
                outb(i * 4 + 5) = BitConverter.GetBytes(outb.Count)(1)
                outb(i * 4 + 6) = BitConverter.GetBytes(outb.Count)(2)
            End If
            Dim ln As String = txt(i)

            For is2 As Integer = 0 To ln.Length - 1

                ' ^ gives 06 11, and > gives the eight bytes 05 12 00 00 1E 12 00 00. * gives 01
                ' 11, the same word the importers use for a line break, and any other character
                ' gives its code and 00.
                Select Case ln(is2)
                    Case "^" 'конец абзаца
                        outb.AddRange({6, &H11})
                    Case ">" 'красная точка
                        outb.AddRange({5, &H12, 0, 0, &H1E, &H12, 0, 0})
                    Case "*"  'tab
                        outb.AddRange({1, &H11})
                    Case Else 'другой знак - вперед!
                        outb.AddRange({CByte(Asc(ln(is2))), 0})
                End Select

            Next
            ' Each string ends with 01 11 03 11.
            outb.AddRange({1, &H11, 3, &H11}) 'конец строки

        Next
        If Form1.addRLEheader.Checked Then
            ' The total includes the header: the one-string example with the header is 22 bytes,
            ' stored as 16 00 00.
            outb(4) = BitConverter.GetBytes(outb.Count)(0)
            outb(5) = BitConverter.GetBytes(outb.Count)(1)
            outb(6) = BitConverter.GetBytes(outb.Count)(2)
        End If
        Return outb
    End Function

    ''' <summary>
    ''' Builds a configuration menu block: an Int32 count, a 4-byte slot per line, then the encoded
    ''' lines. Only the low two bytes of each slot are filled, with the line's offset from the block
    ''' start. How a line is encoded depends on SecondMenuSegment and on its first character. That
    ''' character must exist, so an empty line throws.
    ''' </summary>
    Function GenerateConfigMenu(Lines As List(Of String))
        Dim outb As New List(Of Byte)
        outb.AddRange(BitConverter.GetBytes(Lines.Count))

        For Each ln In Lines
            outb.AddRange({0, 0, 0, 0})
        Next

        For i = 0 To Lines.Count - 1
            outb(i * 4 + 4) = BitConverter.GetBytes(outb.Count)(0)
            outb(i * 4 + 5) = BitConverter.GetBytes(outb.Count)(1)
            Dim ln = Lines(i)
            ' With SecondMenuSegment checked, a line not starting with a space becomes a prefixed
            ' list. It starts with the prefix 05 12 00 00 1E 12 00 00. Each *-separated part
            ' follows as its length, 0x20, its cp1251 bytes and a 00 pad for odd lengths, with 01
            ' 11 between parts. The list ends with 01 11 06 11 01 11 03 11. Yes*No gives 03 20 59
            ' 65 73 00 01 11 02 20 4E 6F before that ending.
            If Form1.SecondMenuSegment.Checked And Not ln(0) = " " Then
                outb.AddRange({5, &H12, 0, 0, &H1E, &H12, 0, 0})
                Dim parts As List(Of String) = Split(ln, "*").ToList()
                For j = 0 To parts.Count - 1
                    outb.AddRange({CByte(parts(j).Length), &H20})
                    outb.AddRange(System.Text.Encoding.GetEncoding(1251).GetBytes(parts(j)).ToList)
                    If parts(j).Length And 1 Then outb.Add(0)
                    If j < parts.Count - 1 Then outb.AddRange({1, &H11})
                Next
                outb.AddRange({1, &H11, 6, &H11, 1, &H11, 3, &H11})
            Else
                ' Otherwise, a line of more than two characters that does not start with [ or * is
                ' written as one packed run with no end words. The FF pad is added whenever the
                ' whole buffer has an odd length, which keeps the next line word-aligned.
                If Not ln(0) = "[" And Not ln(0) = "*" And ln.Length > 2 Then 'если рабочей строки в начале сегмента нет
                    outb.AddRange({CByte(ln.Length), &H20})
                    outb.AddRange(System.Text.Encoding.GetEncoding(1251).GetBytes(ln).ToList)
                    If outb.Count And 1 Then outb.Add(&HFF)
                    Continue For 'одним махом все строку
                End If
                ' i2 is a Byte, so stepping past index 255 throws OverflowException.
                Dim i2 As Byte = 0
                While i2 < ln.Length
                    ' On this path, * characters are skipped and [n] tags become little-endian
                    ' Int16 words, so [4609] gives 01 12. Other characters become their code plus
                    ' 00, and the line ends with 01 11 03 11.
                    If ln(i2) = "*" Then
                        i2 += 1
                    ElseIf ln(i2) = "[" Then
                        Dim cm As Object = getFromSkobki(ln, i2)
                        Dim sk As Short = Convert.ToInt16(cm)
                        outb.AddRange(BitConverter.GetBytes(sk))
                    Else
                        outb.AddRange({CByte(Asc(ln(i2))), 0})
                        i2 += 1
                    End If
                End While
                outb.AddRange({1, &H11, 3, &H11}) 'конец строки
            End If
        Next
        Return outb
    End Function

    ''' <summary>
    ''' Exports a contact file pair as text for importContactFile. Both files start with 16-bit
    ''' offsets at bytes 4 and 6 that bound a table of 16-bit entries, each the offset of a string
    ''' counted from the second offset. English strings are decoded byte by byte up to byte 03, and
    ''' Japanese ones word by word up to 0x1103. The output is one line of Japanese header and table
    ''' bytes, then for each Japanese entry a separator, the English lines, [i] and the Japanese
    ''' text; cnt grows once per entry.
    ''' </summary>
    Function MakeExportFile(ByRef JFile() As Byte, ByRef EFile() As Byte, ByRef cnt As Integer)
        'конвертировать файл в текст
        Dim retFile As String = ""
        Dim SRJ As New List(Of Integer)
        Dim SRE As New List(Of Integer)

        Dim RefsTablePointerJ As UInt16 = BitConverter.ToUInt16(JFile, 4)
        Dim RefsTablePointerE As UInt16 = BitConverter.ToUInt16(EFile, 4)
        Dim ScriptTablePointerJ As UInt16 = BitConverter.ToUInt16(JFile, 6)
        Dim ScriptTablePointerE As UInt16 = BitConverter.ToUInt16(EFile, 6)

        Dim BytesList As List(Of Byte) = New List(Of Byte)
        Dim LineList As List(Of String) = New List(Of String)
        Dim TextList As List(Of String) = New List(Of String)
        Dim CurS As Integer = RefsTablePointerJ

        ' With offsets 8 and 20, the table holds (20 - 8) / 2 = 6 entries.
        For i As Integer = RefsTablePointerJ To ScriptTablePointerJ - 1 Step 2
            SRJ.Add(BitConverter.ToUInt16(JFile, i))
        Next
        For i As Integer = RefsTablePointerE To ScriptTablePointerE - 1 Step 2
            SRE.Add(BitConverter.ToUInt16(EFile, i))
        Next

        ' These bytes form the first line, which importContactFile reads back as the INIT bytes
        ' before overwriting the pointer table inside them: the Japanese header and table.
        For i As Integer = 0 To ScriptTablePointerJ - 1
            BytesList.Add(JFile(i))
        Next


        ' English codes 08, 1D, 0E and 1E each take the next byte as a decimal argument tag. 01
        ' starts a new \\ line and 03 ends the string. Other bytes under 0x20 become [n], and the
        ' rest are characters. Bytes 48 69 01 4F 4B 03 give \\Hi, a line break and \\OK.
        For i As Integer = 0 To SRE.Count - 1
            Dim trstr As String = "\\"
            Dim Curs2 = ScriptTablePointerE + SRE(i)
            Do
                Select Case EFile(Curs2)
                    Case 8
                        trstr = trstr & "[sel=" & EFile(Curs2 + 1) & "]"
                        Curs2 += 2
                    Case 3
                        Exit Do
                    Case &H1D
                        trstr = trstr & "[c=" & EFile(Curs2 + 1) & "]"
                        Curs2 += 2
                    Case &HE
                        trstr = trstr & "[0e=" & EFile(Curs2 + 1) & "]"
                        Curs2 += 2
                    Case &H1E
                        trstr = trstr & "[1e=" & EFile(Curs2 + 1) & "]"
                        Curs2 += 2
                    Case 1
                        trstr = trstr & vbCrLf & "\\"
                        Curs2 += 1
                    Case Else
                        If EFile(Curs2) < &H20 Then
                            trstr = trstr & "[" & EFile(Curs2) & "]"
                        Else
                            trstr = trstr & Chr(EFile(Curs2))
                        End If
                        Curs2 += 1
                End Select
            Loop While Curs2 < UBound(EFile)
            LineList.Add(trstr)
        Next


        ' In the Japanese text, 0x096E and 0x096F print [man] and [woman], words with bit 0x1000
        ' are control codes, and 0x1103 prints [311] and ends the string. 0x1205, 0x120E, 0x121E
        ' and 0x121D print [p=n], [0e=n], [1e=n] and [c=n] from the next word. importContactFile
        ' reads these back through its key=value tags.
        For i1 As Integer = 0 To SRJ.Count - 1
            Dim trstr As String = ""
            Dim Curs2 = ScriptTablePointerJ + SRJ(i1)
            Do
                Dim shrt As UInt16 = BitConverter.ToUInt16(JFile, Curs2)
                If shrt = &H96E Then
                    trstr = trstr & "[man]"
                    Curs2 += 2
                ElseIf shrt = &H96F Then
                    trstr = trstr & "[woman]"
                    Curs2 += 2
                ElseIf shrt And &H1000 Then
                    If shrt = &H1103 Then
                        trstr = trstr & "[311]"
                        Curs2 += 2
                        Exit Do
                    ElseIf shrt = &H1205 Then
                        trstr = trstr & "[p=" & BitConverter.ToUInt16(JFile, Curs2 + 2) & "]"
                        Curs2 += 4
                    ElseIf shrt = &H120E Then 'red dot
                        trstr = trstr & "[0e=" & BitConverter.ToUInt16(JFile, Curs2 + 2) & "]"
                        Curs2 += 4
                    ElseIf shrt = &H121E Then
                        trstr = trstr & "[1e=" & BitConverter.ToUInt16(JFile, Curs2 + 2) & "]"
                        Curs2 += 4
                    ElseIf shrt = &H121D Then 'Цвет:
                        trstr = trstr & "[c=" & BitConverter.ToUInt16(JFile, Curs2 + 2) & "]"
                        Curs2 += 4
                    ElseIf shrt = &H1101 Then 'Конец строки
                        trstr = trstr & vbCrLf
                        Curs2 += 2
                    ElseIf shrt = &H1120 Then 'Табуляция - тоже конец строки.. но не всегда...
                        trstr = trstr & vbTab
                        Curs2 += 2
                    ElseIf shrt = &H1121 Then 'неизвестный код
                        trstr = trstr & vbTab
                        Curs2 += 2
                    Else
                        ' Other control words are dumped as hex tags, with the low nibble of the
                        ' high byte giving the word count. importContactFile parses each
                        ' four-character tag back to the same two bytes.
                        Dim b0 = JFile(Curs2)
                        Dim b1 = JFile(Curs2 + 1)
                        Dim strl As Integer = b1 And &HF
                        For i As Integer = 1 To (strl) 'выведем скобку с содержанием блока неизвестных данных
                            trstr = trstr & "[" & b0.ToString("X2") & b1.ToString("X2") & "]"
                            Curs2 += 2
                            b0 = JFile(Curs2)
                            b1 = JFile(Curs2 + 1)
                        Next
                    End If
                Else
                    ' Non-control words are listed special characters, or otherwise the low byte
                    ' as a character, with bytes under 0x20 moved up by 0x20.
                    Dim spc As CodeObject = SpecialCodes.Find(Function(q) q.code = shrt)
                    If IsNothing(spc) Then
                        shrt = shrt And &HFF
                        If shrt < &H20 Then shrt += &H20
                        trstr = trstr & Chr(shrt)
                    Else
                        trstr = trstr & "[" & spc.value & "]"
                    End If

                    Curs2 += 2
                End If
            Loop While Curs2 < UBound(JFile)
            ' The Names replacement only touches the Japanese text.
            For Each sd In Names
                trstr = trstr.Replace(sd.Codes, sd.Dehash)
            Next
            TextList.Add(trstr)
        Next
        ' The header and table bytes are written as decimal values, which importContactFile
        ' restores one byte each before overwriting the table.
        For Each bt In BytesList
            retFile = retFile & bt & ","
        Next
        retFile = retFile.Substring(0, retFile.Length - 1) & vbCrLf

        ' Entries are paired by index, so the English file needs at least as many entries as the
        ' Japanese one.
        For i As Integer = 0 To SRJ.Count - 1
            retFile = retFile & "\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\" & vbCrLf
            retFile = retFile & LineList(i) & vbCrLf
            retFile = retFile & "[" & i & "]" & vbCrLf
            retFile = retFile & TextList(i) & vbCrLf
            cnt += 1
        Next
        Return retFile
    End Function


    ''' <summary>
    ''' Rebuilds a contact file from MakeExportFile's text and saves it as the input path plus
    ''' .ContTRNSL. The first line gives the header and table bytes. The rest is encoded string by
    ''' string into DialogList, which is appended after them, and the table is rewritten with each
    ''' string's offset inside DialogList. A string closed by an end tag that is byte-identical to
    ''' an earlier one is stored once and shares its offset.
    ''' </summary>
    Sub importContactFile(ByVal inputJfile As String, ByRef DialCount As Integer, ByRef LineCount As Integer) 'пересобрать файл скрипта событий из .txt  
        Dim BlockCount As Integer
        Dim OutBytes As List(Of Byte) = New List(Of Byte)
        Dim Pointers As List(Of Integer) = New List(Of Integer)
        Dim OrigPointers As List(Of Integer) = New List(Of Integer)
        Dim data As String = My.Computer.FileSystem.ReadAllText(inputJfile, System.Text.Encoding.GetEncoding(1251))
        Dim lines As List(Of String) = Split(data, vbCrLf).ToList()
        Dim iniSect As List(Of String) = Split(lines(0), ",").ToList()

        For Each it As String In iniSect
            If Not IsNumeric(it) Then
                MsgBox("Not numeric in INIT sect!!")
                Return
            End If
            ' Each value must be 0 to 255, or Convert.ToByte throws.
            OutBytes.Add(Convert.ToByte(it))
        Next

        ' Bytes 4-5 and 6-7 are the two 16-bit offsets that MakeExportFile read, and the table
        ' between them holds (second - first) / 2 entries, for example (20 - 8) / 2 = 6. The first
        ' line holds exactly the bytes before the second offset, so DialogList starts at that
        ' offset, the base the entries are counted from.
        Dim PointersCount = OutBytes(4) + OutBytes(5) * 256
        Dim FirstPointerPos = OutBytes(6) + OutBytes(7) * 256
        Dim ReadablecCount As Double = (FirstPointerPos - PointersCount) / 2

        ' The text to scan is the file without its first line.
        Dim ln As String = data.Replace(lines(0) & vbCrLf, "")
        Dim textST As Boolean = True
        Dim curS As Integer = 0
        Dim DialogList As List(Of Byte) = New List(Of Byte)
        Dim PointersList As List(Of String) = New List(Of String)
        Dim CurCode As List(Of Byte) = New List(Of Byte)
        'Здесь мы будем хранить криптовые значения и оригинальные указатели на них 
        Do
            ' A \\ line is English reference text, and after one the next numeric tag is read as a
            ' dialog index.
            If ln(curS) = "\" And ln(curS + 1) = "\" Then
                getEndOfLine(ln, curS)
                textST = True
                Continue Do
            End If

            ' A # adds a pointer to the current end of DialogList and skips itself and the two
            ' characters after it.
            If ln(curS) = "#" Then 'номер указателя на диалог
                Pointers.Add(DialogList.Count)
                curS += 3 'сразу пропускаем #XX
                BlockCount += 1
                Continue Do
            End If
            If ln(curS) = "[" Then
                Dim sk As Object = getFromSkobki(ln, curS)
                If IsNumeric(sk) And textST Then 'Если это номер диалога, то заносим его в лог
                    ' A dialog index must equal the number of pointers made so far. Once dialogs 0
                    ' and 1 are closed, Pointers.Count is 2 and the next index must be [2]. A
                    ' mismatch stops the import with nothing written.
                    If sk <> Pointers.Count Then
                        MsgBox("Error in pointers! ID " & sk)
                        Return
                    End If

                    textST = False
                    DialCount += 1
                    curS += 2
                    Continue Do
                ElseIf sk = "END623" Or sk = "END" Or sk = "311" Then
                    Dim DBGnum As Integer = DialogList.Count
                    BlockCount += 1
                    curS += 2
                    Select Case sk
                        Case "END623"
                            CurCode.AddRange({6, &H11, 2, &H11, 3, &H11})
                        Case "END"
                            CurCode.AddRange({6, &H11, 3, &H11})
                        Case "311"
                            CurCode.AddRange({3, &H11})
                    End Select
                    'формируем строку-ключ по которой будем искать повторяющееся выражение:
                    Dim crckey = makeCRCString(CurCode)
                    Dim fi As Integer = PointersList.FindIndex(Function(yy) yy = crckey)
                    If fi = -1 Then
                        PointersList.Add(crckey)
                        DialogList.AddRange(CurCode)
                        CurCode.Clear()
                        Pointers.Add(DBGnum)
                        OrigPointers.Add(DBGnum)
                    Else
                        Pointers.Add(OrigPointers(fi)) 'Если нашли оригинальное выражение, то указатель на текущую надпить добавляем в кучу так, словно нашли именно его, а не другой

                        CurCode.Clear()
                    End If
                    Continue Do
                End If

                'parse other codes
                Dim cs As String() = Split(sk, "=")
                ' For key=value tags, 0e, 1e, p and c write their control word and a one-byte
                ' argument, and CByte throws above 255. col looks the color up by name. Any other
                ' key with one = adds nothing.
                If UBound(cs) = 1 Then
                    Select Case cs(0)
                        Case "0e"
                            CurCode.AddRange({&HE, &H12, CByte(cs(1)), 0})
                        Case "1e"
                            CurCode.AddRange({&H1E, &H12, CByte(cs(1)), 0})
                        Case "p"
                            CurCode.AddRange({&H5, &H12, CByte(cs(1)), 0})
                        Case "c"
                            CurCode.AddRange({&H1D, &H12, CByte(cs(1)), 0})
                        Case "col"
                            Dim chb As Byte = ColorCodes.Find(Function(q) q.value = cs(1)).code
                            CurCode.AddRange({&H1D, &H12, chb, 0})
                    End Select
                    Continue Do
                End If

                ' Next come special-character names, then four-character tags read as hex bytes,
                ' which is how MakeExportFile writes unknown control words. Anything else adds
                ' nothing, and scanning resumes after the ].
                Dim spc As CodeObject = SpecialCodes.Find(Function(q) q.value = sk)
                If Not IsNothing(spc) Then
                    CurCode.AddRange(BitConverter.GetBytes(Convert.ToInt16(spc.code)).ToList())
                    Continue Do
                End If
                If sk.Length = 4 Then
                    CurCode.AddRange(System.Runtime.Remoting.Metadata.W3cXsd2001.SoapHexBinary.Parse(sk).Value.ToList())
                    Continue Do
                End If
            End If
            ' Outside tags, a tab gives 0x1120 and a line break gives 0x1101, which is counted in
            ' LineCount.
            If ln(curS) = vbTab Then
                CurCode.AddRange({32, &H11}) 'код для красной точки (табуляция)
                curS += 1
            ElseIf ln(curS) & ln(curS + 1) = vbCrLf Then 'перенос строки?
                CurCode.AddRange({1, &H11}) 'код буквы
                LineCount += 1
                curS += 2
            ElseIf ln(curS) = vbLf Then
                CurCode.AddRange({1, &H11}) 'код буквы
                LineCount += 1
                curS += 1
            Else
                ' A leading ^ before a run of two or more characters makes that run its own
                ' pointer target, stored at once and not checked against earlier strings.
                Dim sgl As Boolean = False
                If ln(curS) = "^" Then
                    curS += 1
                    sgl = True
                End If
                ' A run of printable characters stops before a control character or [. A single
                ' character becomes one word. Longer runs are packed as count, 0x20, the bytes and
                ' a 00 pad for odd counts, the layout ParseText reads through its 0x2000 branch.
                Dim TempBlock As New List(Of Byte)
                Do
                    If Asc(ln(curS)) < &H20 Or Asc(ln(curS)) = &H5B Then
                        curS -= 1
                        Exit Do
                    End If
                    TempBlock.Add(CByte(Asc(ln(curS))))
                    curS += 1
                Loop
                If TempBlock.Count = 1 Then
                    CurCode.AddRange({TempBlock(0), &H0}) 'код буквы
                    curS += 1
                Else
                    CurCode.Add(CByte(TempBlock.Count)) 'код буквы
                    CurCode.Add(&H20) 'код буквы
                    CurCode.AddRange(TempBlock)
                    If TempBlock.Count And 1 Then CurCode.Add(0)
                    If sgl Then

                        Dim xx = makeCRCString(CurCode)
                        PointersList.Add(xx)

                        Pointers.Add(DialogList.Count)
                        DialogList.AddRange(CurCode)
                        CurCode.Clear()
                        OrigPointers.Add(DialogList.Count)
                        curS += 3
                    Else
                        curS += 1
                    End If
                End If
            End If
        Loop While curS < ln.Length - 1

        ' A pointer count that differs from the table size only shows a message, and the table is
        ' still written from Pointers up to its size.
        If Pointers.Count <> ReadablecCount Then
            MsgBox(inputJfile & vbCrLf & "Pointers dsn't Match :( " & vbCrLf & ReadablecCount & " <> " & Pointers.Count)
        End If
        ' Only the low two bytes of each offset are written, at the first offset + 2 * i.
        For i As Double = 0 To ReadablecCount - 1
            OutBytes(CInt(PointersCount + i * 2)) = BitConverter.GetBytes(CInt(Pointers(CInt(i))))(0)
            OutBytes(CInt(PointersCount + i * 2 + 1)) = BitConverter.GetBytes(CInt(Pointers(CInt(i))))(1)
        Next
        OutBytes.AddRange(DialogList)
        My.Computer.FileSystem.WriteAllBytes(inputJfile & ".ContTRNSL", OutBytes.ToArray(), False)

    End Sub


    ''' <summary>
    ''' Exports a summon file pair, which has no header or table. The whole English file is decoded
    ''' from byte 0 as in MakeExportFile, and the whole Japanese file from byte 0 up to the first
    ''' 0x1103. This gives a single entry [0], and cnt grows by one.
    ''' </summary>
    Function MakeSummonExport(ByRef JFile() As Byte, ByRef EFile() As Byte, ByRef cnt As Integer)
        'конвертировать файл в текст
        Dim retFile As String = ""
        Dim LineList As List(Of String) = New List(Of String)
        Dim TextList As List(Of String) = New List(Of String)
        Dim trstr As String = "\\"
        Dim Curs2 = 0
        Do
            ' Same byte decoding as the English loop in MakeExportFile.
            Select Case EFile(Curs2)
                Case 8
                    trstr = trstr & "[sel=" & EFile(Curs2 + 1) & "]"
                    Curs2 += 2
                Case 3
                    Exit Do
                Case &H1D
                    trstr = trstr & "[c=" & EFile(Curs2 + 1) & "]"
                    Curs2 += 2
                Case &HE
                    trstr = trstr & "[0e=" & EFile(Curs2 + 1) & "]"
                    Curs2 += 2
                Case &H1E
                    trstr = trstr & "[1e=" & EFile(Curs2 + 1) & "]"
                    Curs2 += 2
                Case 1
                    trstr = trstr & vbCrLf & "\\"
                    Curs2 += 1
                Case Else
                    If EFile(Curs2) < &H20 Then
                        trstr = trstr & "[" & EFile(Curs2) & "]"
                    Else
                        trstr = trstr & Chr(EFile(Curs2))
                    End If
                    Curs2 += 1
            End Select
        Loop While Curs2 < UBound(EFile)
        LineList.Add(trstr)
        trstr = ""
        Dim i = 0
        Curs2 = 0
        Do
            ' Same word decoding as the Japanese loop in MakeExportFile.
            Dim shrt As UInt16 = BitConverter.ToUInt16(JFile, Curs2)
            If shrt = &H96E Then
                trstr = trstr & "[man]"
                Curs2 += 2
            ElseIf shrt = &H96F Then
                trstr = trstr & "[woman]"
                Curs2 += 2
            ElseIf shrt And &H1000 Then
                If shrt = &H1103 Then
                    trstr = trstr & "[311]"
                    Curs2 += 2
                    Exit Do
                ElseIf shrt = &H1205 Then
                    trstr = trstr & "[p=" & BitConverter.ToUInt16(JFile, Curs2 + 2) & "]"
                    Curs2 += 4
                ElseIf shrt = &H120E Then 'red dot
                    trstr = trstr & "[0e=" & BitConverter.ToUInt16(JFile, Curs2 + 2) & "]"
                    Curs2 += 4
                ElseIf shrt = &H121E Then
                    trstr = trstr & "[1e=" & BitConverter.ToUInt16(JFile, Curs2 + 2) & "]"
                    Curs2 += 4
                ElseIf shrt = &H121D Then 'Цвет:
                    trstr = trstr & "[c=" & BitConverter.ToUInt16(JFile, Curs2 + 2) & "]"
                    Curs2 += 4
                ElseIf shrt = &H1101 Then 'Конец строки
                    trstr = trstr & vbCrLf
                    Curs2 += 2
                ElseIf shrt = &H1120 Then 'Табуляция - тоже конец строки.. но не всегда...
                    trstr = trstr & vbTab
                    Curs2 += 2
                ElseIf shrt = &H1121 Then 'неизвестный код
                    trstr = trstr & vbTab
                    Curs2 += 2
                Else
                    Dim b0 = JFile(Curs2)
                    Dim b1 = JFile(Curs2 + 1)
                    Dim strl As Integer = b1 And &HF
                    For j As Integer = 1 To (strl) 'выведем скобку с содержанием блока неизвестных данных
                        trstr = trstr & "[" & b0.ToString("X2") & b1.ToString("X2") & "]"
                        Curs2 += 2
                        b0 = JFile(Curs2)
                        b1 = JFile(Curs2 + 1)
                    Next
                End If
            Else
                Dim spc As CodeObject = SpecialCodes.Find(Function(q) q.code = shrt)
                If IsNothing(spc) Then
                    shrt = shrt And &HFF
                    If shrt < &H20 Then shrt += &H20
                    trstr = trstr & Chr(shrt)
                Else
                    trstr = trstr & "[" & spc.value & "]"
                End If

                Curs2 += 2
            End If
        Loop While Curs2 < UBound(JFile)
        For Each sd In Names
            trstr = trstr.Replace(sd.Codes, sd.Dehash)
        Next
        TextList.Add(trstr)
        retFile = retFile & "\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\" & vbCrLf
        retFile = retFile & LineList(0) & vbCrLf
        retFile = retFile & "[0]" & vbCrLf
        retFile = retFile & TextList(0) & vbCrLf
        cnt += 1
        ' The terminator 06 11 02 11 03 11 is not a listed control word, so it exports as
        ' [0611][0211][311]. 0x1106 has bit 0x1000 and high byte 0x11, so its nibble count is 1,
        ' and the same holds for 0x1102. The replacement turns that run into the single [END623]
        ' tag that convertSummonScript reads.
        retFile = Replace(retFile, "[0611][0211][311]", "[END623]")

        Return retFile
    End Function

    ''' <summary>
    ''' Packs a summon text file into raw bytes saved as the input path plus .SummonTRNSL. The whole
    ''' file is scanned with no header line, and every code goes straight into DialogList. The first
    ''' [END623], [END] or [311] writes its end words and stops the scan, so anything after it is
    ''' ignored. No pointer table is written.
    ''' </summary>
    Sub convertSummonScript(ByVal inputJfile As String, ByRef DialCount As Integer) 'пересобрать файл скрипта событий из .txt  
        Dim BlockCount As Integer
        Dim Pointers As List(Of Integer) = New List(Of Integer)
        Dim OrigPointers As List(Of Integer) = New List(Of Integer)
        Dim data As String = My.Computer.FileSystem.ReadAllText(inputJfile, System.Text.Encoding.GetEncoding(1251))
        Dim lines As List(Of String) = Split(data, vbCrLf).ToList()
        Dim ln As String = data
        Dim textST As Boolean = True
        Dim curS As Integer = 0
        Dim DialogList As List(Of Byte) = New List(Of Byte)
        Dim PointersList As List(Of String) = New List(Of String)

        Do
            If ln(curS) = "\" And ln(curS + 1) = "\" Then
                getEndOfLine(ln, curS)
                textST = True
                Continue Do
            End If

            If ln(curS) = "#" Then 'номер указателя на диалог
                Pointers.Add(DialogList.Count)
                curS += 3 'сразу пропускаем #XX
                BlockCount += 1
                Continue Do
            End If
            If ln(curS) = "[" Then
                Dim sk As Object = getFromSkobki(ln, curS)
                If IsNumeric(sk) And textST Then 'Если это номер диалога, то заносим его в лог
                    textST = False
                    DialCount += 1
                    curS += 2
                    Continue Do
                ElseIf sk = "END623" Or sk = "END" Or sk = "311" Then
                    Dim DBGnum As Integer = DialogList.Count
                    BlockCount += 1
                    curS += 2
                    Select Case sk
                        Case "END623"
                            DialogList.AddRange({6, &H11, 2, &H11, 3, &H11})
                        Case "END"
                            DialogList.AddRange({6, &H11, 3, &H11})
                        Case "311"
                            DialogList.AddRange({3, &H11})
                    End Select

                    Exit Do
                End If

                'parse other codes
                Dim cs As String() = Split(sk, "=")
                ' key=value tags write the same four-byte codes as importContactFile.
                If UBound(cs) = 1 Then
                    Select Case cs(0)
                        Case "0e"
                            DialogList.AddRange({&HE, &H12, CByte(cs(1)), 0})
                        Case "1e"
                            DialogList.AddRange({&H1E, &H12, CByte(cs(1)), 0})
                        Case "p"
                            DialogList.AddRange({&H5, &H12, CByte(cs(1)), 0})
                        Case "c"
                            DialogList.AddRange({&H1D, &H12, CByte(cs(1)), 0})
                        Case "col"
                            Dim chb As Byte = ColorCodes.Find(Function(q) q.value = cs(1)).code
                            DialogList.AddRange({&H1D, &H12, chb, 0})
                    End Select
                    Continue Do
                End If

                Dim spc As CodeObject = SpecialCodes.Find(Function(q) q.value = sk)
                If Not IsNothing(spc) Then
                    DialogList.AddRange(BitConverter.GetBytes(Convert.ToInt16(spc.code)).ToList())
                    Continue Do
                End If
                If sk.Length = 4 Then
                    DialogList.AddRange(System.Runtime.Remoting.Metadata.W3cXsd2001.SoapHexBinary.Parse(sk).Value.ToList())
                    Continue Do
                End If
            End If
            If ln(curS) = vbTab Then
                DialogList.AddRange({32, &H11}) 'код для красной точки (табуляция)
                curS += 1
            ElseIf ln(curS) & ln(curS + 1) = vbCrLf Then 'перенос строки?
                DialogList.AddRange({1, &H11}) 'код буквы
                curS += 2
            ElseIf ln(curS) = vbLf Then
                DialogList.AddRange({1, &H11}) 'код буквы
                curS += 1
            Else
                ' Unlike importContactFile, runs here take no ^ marker, and curS always steps one
                ' past the run's stop character.
                Dim TempBlock As New List(Of Byte)
                Do
                    If Asc(ln(curS)) < &H20 Or Asc(ln(curS)) = &H5B Then
                        curS -= 1
                        Exit Do
                    End If
                    TempBlock.Add(CByte(Asc(ln(curS))))
                    curS += 1
                Loop
                If TempBlock.Count = 1 Then
                    DialogList.AddRange({TempBlock(0), &H0}) 'код буквы
                    curS += 1
                Else
                    DialogList.Add(CByte(TempBlock.Count)) 'код буквы
                    DialogList.Add(&H20) 'код буквы
                    DialogList.AddRange(TempBlock)
                    If TempBlock.Count And 1 Then DialogList.Add(0)
                    curS += 1
                End If
            End If
        Loop While curS < ln.Length - 1
        My.Computer.FileSystem.WriteAllBytes(inputJfile & ".SummonTRNSL", DialogList.ToArray(), False)
    End Sub

    ''' <summary>
    ''' Builds a lookup key holding one character per byte, so identical byte lists give identical
    ''' keys; importContactFile uses it to find repeated strings. Bytes 03 11 give a two-character
    ''' string.
    ''' </summary>
    Function makeCRCString(ByRef bts As List(Of Byte))
        Dim R As String = ""
        For Each b In bts
            R = R & Chr(b)
        Next
        Return R
    End Function

End Class
