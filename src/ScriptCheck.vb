''' <summary>
''' Previews translated dialogue scripts by drawing them with a bitmap font into a picture box. The
''' *.TRNSL files in the chosen directory are parsed one at a time into RRes through ScriptTools,
''' and each dialogue starts at an offset in RRes.textPointers. ShowDialogID walks a dialogue's
''' 16-bit words, acts on control codes and passes glyph indices to DrawChar, which plots a shadow
''' pass and then a main pass through drawpixel into drawSurface. The navigation handlers change
''' CurFilenum and CurDial and redraw through InitFile or PrintText. NextEowPointer carries a page
''' break's resume offset between draws, so the next draw continues the same dialogue.
''' </summary>
Public Class ScriptCheck
    Public files As New List(Of String)
    Public CurFilenum As Integer
    Public RRes As ScriptFile
    Public OverallDial As Integer
    Public CurDial As Integer
    ''' <summary>
    ''' Pen position in font pixels, before the 3x scaling in drawpixel; DrawChar moves it and
    ''' restores CurY after each glyph.
    ''' </summary>
    Public CurX
    Public CurY
    Public CurColor As Color
    Public CurShadColor As Color
    Public FontData As List(Of Byte)
    ''' <summary>
    ''' Colors are used in pairs: a colour code picks index n for the text and n+1 for its shadow.
    ''' </summary>
    Public Colors = New List(Of Color)
    ''' <summary>
    ''' Byte offset in RRes.Text where the current dialogue resumes after a page break; 0 means no
    ''' pending page.
    ''' </summary>
    Public NextEowPointer As Integer
    Public SelectionCount As Integer
    Public Cursel As Integer
    Private drawSurface As Bitmap
    Private Sub ScriptCheck_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The font must be loaded before anything is drawn, because DrawChar reads glyph bitmaps
        ' from FontData.
        FontData = My.Computer.FileSystem.ReadAllBytes("D:\Games\PSX\Persona.2.Innocent.Sin\Export\0059_00_0_0_U").ToList
        Colors.Add(Color.Black) '0
        Colors.Add(Color.FromArgb(238, 238, 238)) '1
        Colors.Add(Color.FromArgb(24, 24, 24)) '2
        Colors.Add(Color.FromArgb(156, 156, 156)) '3
        Colors.Add(Color.FromArgb(49, 49, 49)) '4
        Colors.Add(Color.FromArgb(246, 82, 131)) '5
        Colors.Add(Color.FromArgb(24, 24, 24)) '6
        Colors.Add(Color.FromArgb(148, 213, 255)) '7
        Colors.Add(Color.FromArgb(24, 24, 49)) '8
        Colors.Add(Color.FromArgb(131, 230, 131)) '9
        Colors.Add(Color.FromArgb(24, 24, 24)) '10
        Colors.Add(Color.FromArgb(230, 230, 74)) '11
        Colors.Add(Color.FromArgb(49, 49, 24)) '12
        Colors.Add(Color.FromArgb(255, 131, 49)) '13
        Colors.Add(Color.FromArgb(49, 24, 24)) '14
        ' The bitmap is five times the client size so that pixels scaled 3x by drawpixel still
        ' fit.
        drawSurface = New Bitmap(PictureBox1.ClientSize.Width * 5, PictureBox1.ClientSize.Height * 5)
        PictureBox1.Image = drawSurface
        ' Loading the files last lets the first draw use the palette and surface prepared above.
        FilesLoad.PerformClick()
    End Sub

    Private Sub FilesLoad_Click(sender As Object, e As EventArgs) Handles FilesLoad.Click
        ' Only files with the .TRNSL extension in the directory typed in Dir are listed; the list
        ' order gives the file numbers.
        files = IO.Directory.GetFiles(Dir.Text, "*.TRNSL").ToList
        CurFilenum = 0
        CurDial = 0
        If files.Count = 0 Then
            MsgBox("No TRNSL files in init directory!")
        Else
            InitFile(0)
        End If
    End Sub
    Sub InitFile(id As Integer)
        Dim t As ScriptTools = New ScriptTools
        RRes = New ScriptFile
        ' ParseResource fills RRes from the raw bytes; RRes.Text and RRes.textPointers are used by
        ' ShowDialogID.
        t.ParseResource(My.Computer.FileSystem.ReadAllBytes(files.Item(id)), RRes)
        ' A page break left over from the previous file must not carry into this one.
        NextEowPointer = 0
        OverallDial = RRes.textPointers.Count
        CurDial = 0
        PrintText()
    End Sub
    Sub PrintText()
        PictureBox1.BackColor = Color.Transparent
        PictureBox1.Invalidate()
        ' A fresh bitmap clears the previous window; the old one is released.
        If Not IsNothing(drawSurface) Then drawSurface.Dispose()
        drawSurface = New Bitmap(PictureBox1.ClientSize.Width * 5, PictureBox1.ClientSize.Height * 5)
        PictureBox1.Image = drawSurface
        UpdateCurFileDial()
        ShowDialogID(CurDial)
    End Sub
    Sub UpdateCurFileDial()
        CurFileText.Text = "f:  " & CurFilenum + 1 & " / " & files.Count
        CurFileName.Text = Split(files.Item(CurFilenum), "\").ToList.Last
        CurrentDial.Text = "w:  " & CurDial + 1 & " / " & OverallDial
        ' The bar shows how far through the file the current dialogue is, for example dialogue
        ' index 5 of 10 gives 50.
        ProgressBar1.Value = CurDial / OverallDial * 100
    End Sub
    Sub ShowDialogID(id As Integer)
        Dim TXT As List(Of Byte) = RRes.Text
        CurX = 4
        CurY = 4
        ' Words are read from this offset; each step moves i by whole 2-byte words, except inside
        ' literal runs.
        Dim i As Integer = RRes.textPointers.Item(id)
        DemoText.Text = ""
        ' A nonzero NextEowPointer means the last page stopped inside this window, so drawing
        ' resumes there. It is taken once: only another page break sets it again.
        If NextEowPointer <> 0 Then
            i = NextEowPointer
            NextEowPointer = 0
        End If
        While 1
            Dim CurByte = get2(TXT, i)
            Select Case CurByte
                ' The colour code is followed by a palette index word, so the whole code is 4
                ' bytes long.
                Case 4637
                    CurColor = Colors(get2(TXT, i + 2))
                    CurShadColor = Colors(get2(TXT, i + 2) + 1)
                    i += 4
                Case 4353
                    DemoText.Text += vbCrLf
                    ' A new line returns to x 3, one less than the starting x of 4, and moves down
                    ' 14: 12 glyph rows plus 2 of spacing.
                    CurX = 3
                    CurY += 14
                    i += 2
                Case 4384
                    DemoText.Text += " "
                    CurX += 4
                    i += 2
                Case 4616
                    DemoText.Text &= "[SelectionMenu][" & get2(TXT, i + 2) & "]"
                    SelectionCount = get2(TXT, i + 2)
                    Cursel = 0
                    i += 4
                ' Each of these three codes draws a fixed name from its characters' character
                ' codes and uses one word.
                Case 4370
                    For sname As Integer = 0 To 3
                        DrawChar(Asc("Суоу".Chars(sname)))
                    Next
                    i += 2
                Case 4371
                    For sname As Integer = 0 To 4
                        DrawChar(Asc("Тацуя".Chars(sname)))
                    Next
                    i += 2
                Case 4372
                    For sname As Integer = 0 To 3
                        DrawChar(Asc("Тацу".Chars(sname)))
                    Next
                    i += 2
                Case Else
                    ' This sequence ends the window. If the word after it is 4355 the dialogue is
                    ' finished; otherwise drawing stops here and the next draw resumes at i + 4.
                    If CurByte = 4358 Then
                        If get2(TXT, i + 2) = 4354 Then
                            If get2(TXT, i + 4) = 4355 Then
                                NextEowPointer = 0
                                Exit While
                            Else
                                NextEowPointer = i + 4
                                Exit While
                            End If
                        End If
                    End If
                    ' This three-word sequence closes a selection menu: the selection state is
                    ' cleared and all 6 bytes are skipped without drawing.
                    If CurByte = 4361 Then
                        If get2(TXT, i + 2) = 4354 Then
                            If get2(TXT, i + 4) = 4355 Then
                                SelectionCount = 0
                                Cursel = 0
                                i += 6
                                GoTo skipOne
                            End If
                        End If
                    End If
                    If CurByte = 4355 Then
                        Exit While
                    End If
                    ' Words with bit 4096 set are skipped along with their operands. The count of
                    ' words to skip is taken from bits 8-11, so 4358 (0x1106) gives 1 and moves
                    ' past only itself.
                    If CurByte And 4096 Then
                        Dim HuffSpecifier = (CurByte >> 8) And &HF
                        i += HuffSpecifier * 2
                    ElseIf CurByte And 8192 Then
                        ' Words with bit 8192 set start a literal run: the low byte is a byte
                        ' count. For example, 0x2003 draws three single bytes, then one pad byte
                        ' keeps i on a word boundary, 6 bytes in all.
                        Dim NoCharsSpecifier = CurByte And 255
                        i += 2
                        For nchars = 1 To NoCharsSpecifier
                            DemoText.Text += Chr(TXT.Item(i))
                            DrawChar(TXT.Item(i))
                            i += 1
                        Next
                        If NoCharsSpecifier And 1 Then i += 1
                    Else
                        ' Any other word is drawn as a glyph index.
                        DrawChar(CurByte)
                        i += 2
                    End If
            End Select
skipOne:
            ' Drawing also stops where the next dialogue begins, or at the end of the text for the
            ' last dialogue.
            If id < RRes.textPointers.Count - 1 Then
                If i >= RRes.textPointers.Item(id + 1) Then Exit While
            Else
                If i >= TXT.Count - 1 Then Exit While
            End If
        End While


    End Sub
    Sub DrawChar(chr As Integer)
        ' Each glyph takes 18 bytes after a 1152-byte header, so glyph 2 starts at 1188.
        Dim address As Integer = 1152 + 18 * chr
        ' Each pass of this loop draws two 12-pixel rows from 3 bytes. The first row gets bits 0-7
        ' of byte 1 and bits 0-3 of byte 2. After x = 3 the origin moves back 12 and down one row,
        ' so bits 4-7 of byte 2 fill columns 0-3 of the second row and byte 3 fills columns 4-11.
        For y = 0 To 5
            Dim row1 As Byte = FontData.Item(address + y * 3)
            Dim row2 As Byte = FontData.Item(address + y * 3 + 1)
            Dim row3 As Byte = FontData.Item(address + y * 3 + 2)
            ' BitArray indexes bits from the least significant one, so bit 0 is the leftmost
            ' pixel.
            Dim curRows1 As BitArray = New BitArray(BitConverter.GetBytes(CShort(row1)))
            Dim curRows2 As BitArray = New BitArray(BitConverter.GetBytes(CShort(row2)))
            Dim curRows3 As BitArray = New BitArray(BitConverter.GetBytes(CShort(row3)))
            ' This first pass draws the shadow, offset one pixel right and down, so the main pass
            ' can draw over it.
            For x = 0 To 7
                If curRows1(x) Then drawpixel(x + CurX + 1, CurY + 1, True)
            Next
            Dim x2 = CurX + 9
            For x = 0 To 7
                If curRows2(x) Then drawpixel(x + x2, CurY + 1, True)
                If x = 3 Then
                    x2 -= 12
                    CurY += 1
                End If
            Next
            For x = 0 To 7
                If curRows3(x) Then drawpixel(x + CurX + 5, CurY + 1, True)
            Next
            CurY += 1
        Next
        ' Six passes of two rows each move CurY down by 12, so it is moved back up before the
        ' second pass and again at the end.
        CurY -= 12
        For y = 0 To 5
            Dim row1 As Byte = FontData.Item(address + y * 3)
            Dim row2 As Byte = FontData.Item(address + y * 3 + 1)
            Dim row3 As Byte = FontData.Item(address + y * 3 + 2)
            Dim curRows1 As BitArray = New BitArray(BitConverter.GetBytes(CShort(row1)))
            Dim curRows2 As BitArray = New BitArray(BitConverter.GetBytes(CShort(row2)))
            Dim curRows3 As BitArray = New BitArray(BitConverter.GetBytes(CShort(row3)))
            For x = 0 To 7 'first 8
                If curRows1(x) Then drawpixel(x + CurX, CurY, False)
            Next
            Dim x2 = CurX + 8 'snd 4
            For x = 0 To 7
                If curRows2(x) Then drawpixel(x + x2, CurY, False)
                If x = 3 Then
                    x2 -= 12
                    CurY += 1
                End If
            Next
            For x = 0 To 7
                If curRows3(x) Then drawpixel(x + CurX + 4, CurY, False)
            Next
            CurY += 1
        Next
        PictureBox1.Invalidate()
        CurY -= 12
        ' The pen advances 6 pixels per glyph.
        CurX += 6
    End Sub
    Sub drawpixel(x As Integer, y As Integer, isShadow As Boolean)
        ' Each font pixel becomes a 3x3 block on the bitmap.
        For dx As Integer = 0 To 2
            For dy As Integer = 0 To 2
                If isShadow Then
                    drawSurface.SetPixel(x * 3 + dx, y * 3 + dy, CurShadColor)
                Else
                    drawSurface.SetPixel(x * 3 + dx, y * 3 + dy, CurColor)
                End If
            Next
        Next


    End Sub
    Function get2(ByRef f As List(Of Byte), Index As Integer)
        ' Reads a little-endian 16-bit word; for example, bytes 0x1D, 0x12 give 0x121D, which is
        ' 4637.
        Return f.Item(Index) + f.Item(Index + 1) * &H100
    End Function
    Private Sub NxFile_Click(sender As Object, e As EventArgs) Handles NxFile.Click
        ' Moving past the last file wraps around to the first.
        If CurFilenum = files.Count - 1 Then
            CurFilenum = 0
        Else
            CurFilenum += 1
        End If
        InitFile(CurFilenum)
        UpdateCurFileDial()
    End Sub

    Private Sub PrevFile_Click(sender As Object, e As EventArgs) Handles PrevFile.Click
        If CurFilenum = 0 Then
            ' Setting the index to Count before the decrement wraps from the first file to the
            ' last.
            CurFilenum = files.Count
        End If
        CurFilenum -= 1
        InitFile(CurFilenum)
        UpdateCurFileDial()
    End Sub

    Private Sub NxDial_Click(sender As Object, e As EventArgs) Handles NxDial.Click
        ' While a page break is pending, the same dialogue is drawn again from its resume offset
        ' instead of moving on.
        If NextEowPointer <> 0 Then PrintText() : Exit Sub
        ' After the last dialogue this moves to the first dialogue of the next file. On the last
        ' file, it redraws the first dialogue of the same file.
        If CurDial = OverallDial - 1 Then
            CurDial = 0
            If CurFilenum = files.Count - 1 Then
            Else
                CurFilenum += 1
                InitFile(CurFilenum)
                UpdateCurFileDial()
                Exit Sub
            End If
        Else
            CurDial += 1
        End If
        PrintText()
    End Sub

    Private Sub srch_Click(sender As Object, e As EventArgs) Handles srch.Click
        ' Picks the first listed path that contains the search text.
        Dim sv As Integer = files.FindIndex(Function(x As String) x.Contains(IDsrch.Text))
        If sv = -1 Then
            MsgBox("File not found :(")
        Else
            InitFile(sv)
            CurFilenum = sv
            UpdateCurFileDial()
        End If
    End Sub

    Private Sub prevDial_Click(sender As Object, e As EventArgs) Handles prevDial.Click
        If CurDial = 0 Then
            CurDial = OverallDial
        End If
        ' Clearing the resume offset makes the previous dialogue draw from its beginning, not from
        ' a page of the current one.
        NextEowPointer = 0
        CurDial -= 1
        PrintText()
    End Sub

    Private Sub Editor_Click(sender As Object, e As EventArgs) Handles Editor.Click
        ' The .TRNSL extension is removed from the path, so the editor opens the file of the same
        ' name without it.
        Dim t As String = Replace("C:\Program Files (x86)\Notepad++\Notepad++.exe """ & files.Item(CurFilenum) & """", ".TRNSL", "")
        Shell(t)
    End Sub

    Private Sub ScriptCheck_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' The numeric keypad plus key works like the next-dialogue button.
        If e.KeyCode = Keys.Add Then
            NxDial.PerformClick()
        End If

    End Sub

End Class
