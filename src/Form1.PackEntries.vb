' Form handlers that open a packed archive, either from a disk file or from a file inside the CD
' image picked by the language radio buttons. They split the archive into entries, list the
' entries, preview image entries with a palette taken from the entry after them, and export
' entries as raw, decoded or PNG files. DeconstructFile fills the shared binFile list, and
' ShowFileSectors adds one line per entry in the same order, so every handler that indexes binFile
' with SelBinFiles.SelectedIndex relies on that match. ReadCDFileTable must run before a CD file
' can be chosen, because it fills files1, which CDFileList's indexes point into. Decompression
' goes through rleTools according to each entry's compression byte, and colours come from 16-bit
' values with 5-bit channels decoded by GetColFrom1555.
Imports System.IO
Imports renbeRel.rleFile
Imports System.Drawing.Imaging
Imports renbeRel.fontTools
Partial Public Class Form1
    Inherits Form

    ''' <summary>
    ''' Decompresses the whole file named in unRLEfile with Unrle before asking where to save, so a
    ''' cancelled dialog still costs the read and decode, and nothing is written.
    ''' </summary>
    Private Sub Unrle_Btn_Click(sender As Object, e As EventArgs) Handles Unrle_Btn.Click
        Dim rle As New rleTools
        Dim filebytes As Byte() = My.Computer.FileSystem.ReadAllBytes(unRLEfile.Text)
        Dim unrleBytes = rle.Unrle(filebytes).ToArray
        If SaveFileDialog1.ShowDialog <> DialogResult.OK Then
            Return
        End If
        My.Computer.FileSystem.WriteAllBytes(SaveFileDialog1.FileName, unrleBytes, False)
    End Sub
    Private Sub RLEdecode_Click(sender As Object, e As EventArgs) Handles RLEdecode.Click
        Dim rle As New rleTools
        Dim filebytes As Byte() = My.Computer.FileSystem.ReadAllBytes(unRLEfile.Text)
        ' Packed as a type-1 entry with the ID from "ID in packet", as the packs hold it.
        Dim rleBytes = rle.encodeRLEnew(filebytes, New rleFile With {.Type = 1, .ID = encodeID.Text}).ToArray
        If SaveFileDialog1.ShowDialog <> DialogResult.OK Then
            Return
        End If
        My.Computer.FileSystem.WriteAllBytes(SaveFileDialog1.FileName, rleBytes, False)
    End Sub

    ''' <summary>
    ''' Reads a little-endian 32-bit value at bytenum: bytes 01 02 00 00 give 1 + 2*&amp;H100 = 513,
    ''' and four &amp;HFF bytes are returned as -1 instead. The result is untyped (Object).
    ''' </summary>
    Public Function Read32bitNum(ByRef f As Byte(), bytenum As Integer)
        If f(bytenum + 3) = &HFF And f(bytenum + 2) = &HFF And f(bytenum + 1) = &HFF And f(bytenum + 0) = &HFF Then Return -1
        Return f(bytenum + 0) + f(bytenum + 1) * &H100 + f(bytenum + 2) * &H10000 + f(bytenum + 3) * &H1000000
    End Function

    ''' <summary>
    ''' Little-endian 16-bit read with no sign: bytes FF 01 give 255 + 256 = 511.
    ''' </summary>
    Public Function Read16bitNum(ByRef f As Byte(), bytenum As Integer)
        Return f(bytenum + 0) + f(bytenum + 1) * &H100
    End Function

    Private Sub ModifyFont_Click(sender As Object, e As EventArgs) Handles ModifyFont.Click
        Dim ft As New FontTools
        ft.convertTo16()
    End Sub

    Private Sub ConvertTo12x12_Click(sender As Object, e As EventArgs) Handles ConvertTo12x12.Click
        Dim ft As New FontTools
        ft.ConvertTo12()
    End Sub

    ''' <summary>
    ''' After a file is picked, the label gets its name without extension and the CD list is
    ''' cleared. That empty CD list is what makes ExportUnrleFile use the plain naming scheme for
    ''' entries from this file.
    ''' </summary>
    Private Sub OPenBinBtn_Click(sender As Object, e As EventArgs) Handles OPenBinBtn.Click
        If OpenFileDialog1.ShowDialog <> DialogResult.OK Then
            Exit Sub
        End If
        FilnamLabel.Text = Path.GetFileNameWithoutExtension(OpenFileDialog1.FileName)
        CDFileList.Items.Clear()
        Dim filebytes As Byte() = My.Computer.FileSystem.ReadAllBytes(OpenFileDialog1.FileName)
        DeconstructFile(filebytes)
        ShowFileSectors(binFile)
    End Sub
    ''' <summary>
    ''' Splits an archive into entries, each copied whole, header included, into a new rleFile in
    ''' binFile. Header layout read here: byte 0 is the type, byte 1 the compression (also stored as
    ''' Mode), bytes 2-3 the ID, bytes 4-7 the entry size counted from the header start, and bytes
    ''' 8-11 the unpacked size. Image entries (type 2) instead hold x, y, w and h as 16-bit values
    ''' at 8, 10, 12 and 14.
    ''' </summary>
    Sub DeconstructFile(ByRef Bytes As Byte())
        ' With NotDeconstr checked, the previous binFile and list stay as they were.
        If NotDeconstr.Checked = True Then Exit Sub
        SelBinFiles.Items.Clear()
        binFile = New List(Of rleFile)
        If UBound(Bytes) > -1 Then
            ' A first-entry type above 3 or compression above 2 marks the data as no archive,
            ' matching the ranges of names in ShowFileSectors.
            If Bytes(0) > 3 Or Bytes(1) > 2 Then
                Me.FilnamLabel.Text += " NOT ARCHIVE!"
                Exit Sub
            End If
        End If
        Dim sectors As Integer = 0
        Dim skipBytes As Integer = 0
        Do
            Dim newFile As New rleFile
            newFile.SectorID = sectors
            newFile.Type = Bytes(skipBytes + 0)
            newFile.Compr = Bytes(skipBytes + 1)
            newFile.Size = BitConverter.ToInt32(Bytes, skipBytes + 4)
            newFile.UnpackSize = BitConverter.ToInt32(Bytes, skipBytes + 8)
            newFile.Mode = Bytes(skipBytes + 1)
            newFile.ID = BitConverter.ToInt16(Bytes, skipBytes + 2)
            newFile.BytesAfter = 0
            newFile.SectorGap = 0
            With newFile
                ' Entries are padded to a 4-byte boundary: a size of 30 leaves 30 mod 4 = 2, so
                ' BytesAfter is 2 and the next header starts 32 bytes on.
                Dim bytesAfter As Integer = .Size Mod 4
                If bytesAfter > 0 Then .BytesAfter = 4 - bytesAfter
                ' Uncompressed entries store no separate unpacked size, so Size is reused as the
                ' unpacked size.
                If .Mode = 0 Then .UnpackSize = .Size
                If .Type = 2 Then
                    .x = BitConverter.ToInt16(Bytes, skipBytes + 8)
                    .y = BitConverter.ToInt16(Bytes, skipBytes + 10)
                    .w = BitConverter.ToInt16(Bytes, skipBytes + 12)
                    .h = BitConverter.ToInt16(Bytes, skipBytes + 14)
                    ' Image headers use bytes 8-15 for geometry, so no unpacked size is kept for
                    ' them.
                    .UnpackSize = 0
                End If
            End With
            ReDim newFile.Bytes(newFile.Size - 1)
            ' A size running past the end of the data makes the copy throw; the message is shown,
            ' and binFile keeps the entries read before it.
            Try
                Array.Copy(Bytes, skipBytes, newFile.Bytes, 0, newFile.Size)
            Catch ex As Exception
                MsgBox("Exception! :" & ex.Message, MsgBoxStyle.Critical)
                Return
            End Try
            binFile.Add(newFile)
            skipBytes += (newFile.Size + newFile.BytesAfter)
            If skipBytes > UBound(Bytes) Then Exit Sub
            ' A zero byte where a header should start is a gap. The run is counted into the
            ' previous entry's SectorGap and skipped, and the entries after it get the next
            ' SectorID. The count includes the check on the ending non-zero byte, so three zeros
            ' followed by a header give a SectorGap of 4, with skipBytes on that header; a run
            ' reaching the end counts only the zeros.
            If Bytes(skipBytes) = 0 Then
                Do
                    binFile.Last.SectorGap += 1
                    If Bytes(skipBytes) > 0 Then Exit Do
                    skipBytes += 1
                Loop Until skipBytes > UBound(Bytes)
                sectors += 1
            End If
            If skipBytes > UBound(Bytes) Then Exit Do
        Loop
    End Sub
    Sub ReconstructFile()
    End Sub
    ''' <summary>
    ''' Adds one line per entry in binFile order, so list indexes equal binFile indexes. The type
    ''' and compression bytes index the two name lists; for example, a type-2 entry with compression
    ''' 1 shows as "0:12 : IMAGE, x0y0w64h128 : RLE2, Sz: 4096 unp:0 Gap: 0".
    ''' </summary>
    Sub ShowFileSectors(ByRef sectorFiles As List(Of rleFile))
        SelBinFiles.Items.Clear()
        Dim Comprlist As New List(Of String)
        Comprlist.Add("None")
        Comprlist.Add("RLE2")
        Comprlist.Add("RLE")
        Dim Typelist As New List(Of String)
        Typelist.Add("eof")
        Typelist.Add("DATA")
        Typelist.Add("IMAGE")
        Typelist.Add("SCR?")
        ' Nothing leaves the list empty after the clear above.
        If IsNothing(sectorFiles) Then Return
        For Each item In sectorFiles
            Dim s As String = ""
            If item.Type = 2 Then
                s = ", x" + item.x.ToString + "y" + item.y.ToString + "w" + item.w.ToString + "h" + item.h.ToString
            End If
            Select Case item.Compr
                ' Uncompressed lines leave out the unpacked size, which equals Size there.
                Case 0
                    SelBinFiles.Items.Add(item.SectorID & ":" & item.ID & " : " & Typelist(item.Type) & s & " : " & Comprlist(item.Compr) & ", Sz: " & item.Size & " Gap: " & item.SectorGap)
                Case 1
                    SelBinFiles.Items.Add(item.SectorID & ":" & item.ID & " : " & Typelist(item.Type) & s & " : " & Comprlist(item.Compr) & ", Sz: " & item.Size & " unp:" & item.UnpackSize & " Gap: " & item.SectorGap)
                Case 2
                    SelBinFiles.Items.Add(item.SectorID & ":" & item.ID & " : " & Typelist(item.Type) & s & " : " & Comprlist(item.Compr) & ", Sz: " & item.Size & " unp:" & item.UnpackSize & " Gap: " & item.SectorGap)
                Case Else
                    SelBinFiles.Items.Add(item.SectorID & ":" & item.ID & " : " & Typelist(item.Type) & s & " : UNKNOWN COMPR, Sz: " & item.Size & " unp:" & item.UnpackSize & " Gap: " & item.SectorGap)
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Image entries are previewed only when the entry after them looks like a palette. The preview
    ''' mode goes back to palette mode (0) on each selection.
    ''' </summary>
    Private Sub SelBinFiles_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SelBinFiles.SelectedIndexChanged
        Savedlbl.Text = "-----"
        If SelBinFiles.SelectedIndex = -1 Then Exit Sub
        CurrentImgMode = 0
        Dim thisSlot As rleFile = binFile.Item(SelBinFiles.SelectedIndex)
        If thisSlot.Type <> 2 Then
            PngExport.Enabled = False
            GoTo ImgMod
        Else
            PngExport.Enabled = True
            ' The last entry has no following palette, so nothing is drawn and the palette
            ' controls keep their old state.
            If SelBinFiles.SelectedIndex = SelBinFiles.Items.Count - 1 Then Exit Sub

            Dim NextSlot As rleFile = binFile.Item(SelBinFiles.SelectedIndex + 1)

            ' The next entry counts as a palette when its width is 16 (16-colour rows, with height
            ' giving the number of palettes) or when it is 256 wide and 1 high (one 256-colour
            ' palette). Anything else disables palette choice and preview.
            If NextSlot.w <> 16 And (NextSlot.w <> 256 Or NextSlot.h <> 1) Then
                CLUTid.Value = 0
                CLUTid.Enabled = False
                ImgShow.Enabled = False
                GoTo ImgMod
            Else
                CLUTid.Value = 0
                CLUTid.Enabled = True
                ImgShow.Enabled = True
                CLUTs.Text = "CLUTs Num: " & NextSlot.h
                CLUTid.Minimum = 0
            End If

            DrawImage()
        End If
ImgMod:

    End Sub
    ''' <summary>
    ''' Draws the selected image entry at double scale onto a new bitmap three times the box's
    ''' client size, with colours from the palette entry after it.
    ''' </summary>
    Public Sub DrawImage()
        PictureBox1.Invalidate()
        drawSurface = New Bitmap(PictureBox1.ClientSize.Width * 3, PictureBox1.ClientSize.Height * 3)
        PictureBox1.Image = drawSurface
        Dim rleTool As New rleTools
        Dim thisImg = binFile(SelBinFiles.SelectedIndex)
        Dim imgBytes
        ' Compression byte 0 means no compression, 1 means Unrle2 and anything else means Unrle,
        ' the same mapping MakeCLUTList uses.
        Select Case thisImg.Compr
            Case = 0
                imgBytes = rleTool.UnrleNocompr(thisImg.Bytes)
            Case = 1
                imgBytes = rleTool.Unrle2(thisImg.Bytes)
            Case Else
                imgBytes = rleTool.Unrle(thisImg.Bytes)
        End Select
        Dim thisCLUT As rleFile = binFile(SelBinFiles.SelectedIndex + 1)
        ' This must match the palette choice in PngExport, or the preview and export use different
        ' colours. Without an entry two down, the next one stays the palette.
        If LowerCLUT.Checked = True And SelBinFiles.SelectedIndex + 2 < binFile.Count Then thisCLUT = binFile(SelBinFiles.SelectedIndex + 2)

        ' The palette width picks the 4-bit or 8-bit indicator, and Force4bit overrides it.
        If thisCLUT.w = 256 Then
            Imp8bit.Checked = True
        Else
            imp4bit.Checked = True
        End If
        If Force4bit.Checked = True Then imp4bit.Checked = True

        Dim colTable As New List(Of Drawing.Color)
        colTable = MakeCLUTList(thisCLUT)
        Dim px, py, ByteInd As Integer
        px = 0
        py = 0
        ByteInd = 0
        Do
            ' In 4-bit mode each byte gives two pixels, low nibble on the left. px counts bytes
            ' and a row ends after w*2 bytes, so w is taken as a count of 2-byte units: w = 16
            ' gives 32 bytes, or 64 pixels, per row.
            If thisCLUT.w = 16 Or Force4bit.Checked = True Then
                If px = thisImg.w * 2 Then
                    px = 0
                    py += 1
                End If

                Dim dcolByte = imgBytes(ByteInd)
                Dim colIndex1 = dcolByte And &HF
                Dim colIndex2 = (dcolByte And &HF0) >> 4

                ' Drawn at px*2 and px*2+1 because one byte covers two pixel columns.
                drawpixel(px * 2, py, colTable(colIndex1))
                drawpixel(px * 2 + 1, py, colTable(colIndex2))
            Else
                ' In 8-bit mode each step reads two bytes as two palette indexes, and a row ends
                ' after w steps, i.e. 2*w pixels.
                If px = thisImg.w Then
                    px = 0
                    py += 1
                End If
                ' Stops when fewer than two bytes remain, so an odd trailing byte is not drawn.
                If ByteInd + 1 > imgBytes.Count - 1 Then Exit Do
                Dim colIndex1 = imgBytes(ByteInd)
                Dim colIndex2 = imgBytes(ByteInd + 1)
                drawpixel(px * 2, py, colTable(colIndex1))
                drawpixel(px * 2 + 1, py, colTable(colIndex2))

                ' Together with the increment below, this advances two bytes per 8-bit step.
                ByteInd += 1
            End If
            ByteInd += 1
            px += 1
            If ByteInd >= imgBytes.Count Then Exit Do
        Loop
        PictureBox1.Invalidate()
    End Sub
    ''' <summary>
    ''' Shows the selected entry as direct 16-bit colour, with no palette: one pixel per two bytes
    ''' and w pixels per row. CurrentImgMode becomes 16 until the next selection resets it.
    ''' </summary>
    Private Sub Show16bit_Click(sender As Object, e As EventArgs) Handles Show16bit.Click
        If SelBinFiles.SelectedIndex = -1 Then Exit Sub
        PictureBox1.Invalidate()
        imp16bit.Checked = True
        CurrentImgMode = 16
        drawSurface = New Bitmap(PictureBox1.ClientSize.Width * 3, PictureBox1.ClientSize.Height * 3)
        PictureBox1.Image = drawSurface
        Dim rleTool As New rleTools
        Dim thisImg = binFile(SelBinFiles.SelectedIndex)
        Dim imgBytes As List(Of Byte)
        Dim px, py, ByteInd As Integer
        ByteInd = 0
        ' Any non-zero compression goes through Unrle2 here, unlike DrawImage, where 2 uses Unrle.
        ' Uncompressed data is the raw entry, so its first 16 header bytes are dropped.
        If thisImg.Compr <> 0 Then
            imgBytes = rleTool.Unrle2(thisImg.Bytes)
        Else
            imgBytes = thisImg.Bytes.ToList
            imgBytes.RemoveRange(0, 16)
        End If

        Dim Imglist As Byte() = imgBytes.ToArray()
        px = 0
        py = 0
        Do
            If px = thisImg.w Then
                px = 0
                py += 1
            End If
            ' With an odd byte count the last step starts on the final byte, and GetColFrom1555
            ' returns black for it because fewer than two bytes remain.
            drawpixel(px, py, GetColFrom1555(Imglist, ByteInd))
            ByteInd += 2
            px += 1
            If ByteInd >= imgBytes.Count Then Exit Do
        Loop
        PictureBox1.Invalidate()
    End Sub

    ''' <summary>
    ''' Each pixel becomes a 2x2 block, so (5, 2) fills x 10-11 and y 4-5 of drawSurface.
    ''' </summary>
    Sub drawpixel(x As Integer, y As Integer, col As Drawing.Color)
        For i = 0 To 1
            For ii = 0 To 1
                drawSurface.SetPixel(x * 2 + i, y * 2 + ii, col)
            Next
        Next
    End Sub
    ''' <summary>
    ''' Builds the colour list for a palette entry after decompressing it the same way DrawImage
    ''' does; the result is untyped.
    ''' </summary>
    Function MakeCLUTList(ByRef nx As rleFile)
        Dim colslist As New List(Of Drawing.Color)
        Dim rleTool As New rleTools
        Dim clutArray As Byte() = Nothing
        Select Case nx.Compr
            Case = 0
                clutArray = rleTool.UnrleNocompr(nx.Bytes).ToArray
            Case = 1
                clutArray = rleTool.Unrle2(nx.Bytes).ToArray
            Case Else
                clutArray = rleTool.Unrle(nx.Bytes).ToArray
        End Select
        ' For 16-colour palettes, CLUTid chooses the row: each row is 16 colours of 2 bytes, or
        ' &H20 bytes, so CLUTid 2 reads bytes &H40-&H5F. With Force4bit on a 256-wide palette both
        ' blocks are added, giving 272 colours, of which 4-bit indexes reach only the first 16.
        If nx.w = 16 Or Force4bit.Checked = True Then
            For i = 0 To 15
                colslist.Add(GetColFrom1555(clutArray, CLUTid.Value * &H20 + i * 2))
            Next
        End If
        ' A 256-colour palette always starts at byte 0, and CLUTid is not used.
        If nx.w = 256 Then
            For i = 0 To 255
                colslist.Add(GetColFrom1555(clutArray, i * 2))
            Next
        End If
        Return colslist
    End Function

    ''' <summary>
    ''' Writes the selected entry as a PNG built by pngImage from the entry and its palette; the
    ''' last entry gets no palette.
    ''' </summary>
    Private Sub PngExport_Click(sender As Object, e As EventArgs) Handles PngExport.Click
        If SelBinFiles.SelectedIndex = -1 Then Exit Sub
        Dim png As New pngImage
        Dim newPngByte As List(Of Byte)
        If SelBinFiles.SelectedIndex < SelBinFiles.Items.Count - 1 Then
            Dim CLUT = binFile(SelBinFiles.SelectedIndex + 1)
            ' LowerCLUT takes the palette two entries down instead of the next one, where there is
            ' one.
            If LowerCLUT.Checked = True And SelBinFiles.SelectedIndex + 2 < binFile.Count Then CLUT = binFile(SelBinFiles.SelectedIndex + 2)
            newPngByte = png.NewPng(binFile(SelBinFiles.SelectedIndex), CLUT)
        Else
            newPngByte = png.NewPng(binFile(SelBinFiles.SelectedIndex), Nothing)
        End If

        Dim binfil As rleFile = binFile(SelBinFiles.SelectedIndex)

        ' With a CD file selected and CreateBinDirCheck on, output goes to a folder in WorkDir
        ' named after the first four characters of FilnamLabel (the four-digit CD list index).
        ' ExportBinPath is changed to that folder, so later exports land there too.
        If (CreateBinDirCheck.Checked = True) And (CDFileList.SelectedIndex > -1) Then
            Dim NewDir As String = WorkDir.Text & Microsoft.VisualBasic.Strings.Left(FilnamLabel.Text, 4)
            If Not Directory.Exists(NewDir) Then
                Directory.CreateDirectory(NewDir)
            End If
            ExportBinPath.Text = NewDir & "\"
        End If

        ' Name example: prefix 0012, list index 3, SectorID 1, ID 45 and CLUTid 0 for the English
        ' image give 0012_03_1_45_clut0_E.png.
        Dim unrlfile = ExportBinPath.Text & Microsoft.VisualBasic.Strings.Left(FilnamLabel.Text, 4) & "_" & SelBinFiles.SelectedIndex.ToString("D2") & "_" & binfil.SectorID & "_" & binfil.ID & "_clut" & CLUTid.Value
        If japRadio.Checked = True Then unrlfile += "_J"
        If EngRadio.Checked = True Then unrlfile += "_E"
        If UserRadio.Checked = True Then unrlfile += "_U"
        If ExportRLEDec.Checked = False Then unrlfile += "_RAW"
        unrlfile += ".png"
        My.Computer.FileSystem.WriteAllBytes(unrlfile, newPngByte.ToArray, False)
        Savedlbl.Text = "png SAVED TO " & unrlfile
    End Sub
    ''' <summary>
    ''' Decodes a little-endian 16-bit colour at ind: bits 0-4 are red, 5-9 green and 10-14 blue,
    ''' each 5-bit value times 8, so 0-31 becomes 0-248. For example, &amp;H7C1F gives red 248,
    ''' green 0, blue 248. Fewer than two bytes from ind gives black.
    ''' </summary>
    Function GetColFrom1555(ByRef bytes As Byte(), ind As Integer)
        If ind > UBound(bytes) - 1 Then Return Drawing.Color.Black
        Dim col16 = BitConverter.ToInt16(bytes, ind)
        Dim bit1 = col16 And &H1
        Dim blue = ((col16 And &H7C00) >> 10) * 8
        Dim green = ((col16 And &H3E0) >> 5) * 8
        Dim red = (col16 And &H1F) * 8
        If bit1 <> 0 And red = 0 And green = 0 And blue = 0 Then
            Return Drawing.Color.FromArgb(0, 0, 0, 0)
        Else
            Return Drawing.Color.FromArgb(255, red, green, blue)
        End If
    End Function
    ''' <summary>
    ''' Pressing E on the form or the entry list runs the unpacked-file export.
    ''' </summary>
    Private Sub Form1_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown, SelBinFiles.KeyDown

        If e.KeyCode = Keys.E Then
            ExportUnrleFile.PerformClick()
        End If
    End Sub

    ''' <summary>
    ''' Saves the selected entry's bytes, decoded when ExportRLEDec is checked and raw with header
    ''' otherwise, under a name with no extension.
    ''' </summary>
    Private Sub ExportUnrleFile_Click(sender As Object, e As EventArgs) Handles ExportUnrleFile.Click
        If SelBinFiles.SelectedIndex = -1 Then Exit Sub
        Dim bytes As List(Of Byte) = Nothing
        Dim binfil As rleFile = binFile(SelBinFiles.SelectedIndex)
        Dim unrlfile As String
        If ExportRLEDec.Checked = True Then
            Dim rleTool As New rleTools
            unrlfile = ExportBinPath.Text & FilnamLabel.Text & "_" & binfil.SectorID & "_" & binfil.ID

            ' Compression 0 goes to UnrleNocompr, 1 to Unrle2 and 2 to Unrle.
            Select Case binfil.Compr
                Case = 0
                    bytes = rleTool.UnrleNocompr(binfil.Bytes)
                Case = 1
                    bytes = rleTool.Unrle2(binfil.Bytes)
                Case = 2
                    bytes = rleTool.Unrle(binfil.Bytes)
            End Select
        Else
            unrlfile = ExportBinPath.Text & FilnamLabel.Text & "_" & binfil.SectorID & "_" & binfil.ID
            bytes = binfil.Bytes.ToList
        End If

        ' A non-empty CD list means the entries came from the CD image, so the name switches to
        ' the CD scheme PngExport uses, minus the palette part and extension, e.g. 0012_03_1_45_E.
        ' Files opened from disk clear the CD list in OPenBinBtn_Click and keep the
        ' FilnamLabel_SectorID_ID form.
        If CDFileList.Items.Count > 0 Then
            If (CreateBinDirCheck.Checked = True) And (CDFileList.SelectedIndex > -1) Then
                Dim NewDir As String = WorkDir.Text & Microsoft.VisualBasic.Strings.Left(FilnamLabel.Text, 4)
                If Not Directory.Exists(NewDir) Then
                    Directory.CreateDirectory(NewDir)
                End If
                ExportBinPath.Text = NewDir & "\"
            End If

            unrlfile = ExportBinPath.Text & Microsoft.VisualBasic.Strings.Left(FilnamLabel.Text, 4) & "_" & SelBinFiles.SelectedIndex.ToString("D2") & "_" & binfil.SectorID & "_" & binfil.ID

            If japRadio.Checked = True Then unrlfile += "_J"
            If EngRadio.Checked = True Then unrlfile += "_E"
            If UserRadio.Checked = True Then unrlfile += "_U"
        End If
        If ExportRLEDec.Checked = False Then unrlfile += "_RAW"
        My.Computer.FileSystem.WriteAllBytes(unrlfile, bytes.ToArray, False)
        Savedlbl.Text = "SAVED TO " & unrlfile
    End Sub

    ''' <summary>
    ''' Lists the files of the CD image picked by the language radio buttons into files1 and
    ''' CDFileList, then shows where the last file ends and how much room follows it.
    ''' </summary>
    Private Sub ReadCDFileTable_Click(sender As Object, e As EventArgs) Handles ReadCDFileTable.Click
        Dim iso As New ISOTools
        Dim filnam = getFilnam()
        CDFileList.Items.Clear()
        If File.Exists(filnam) = False Then
            MsgBox("File not found! Please select proper BIN file and check path!", MsgBoxStyle.Critical)
            Return
        End If
        ' Images under this byte count are refused before the table is read.
        If FileLen(filnam) < 621900000 Then
            MsgBox("File is not proper PERSONA2 IS bin image! Check it!", MsgBoxStyle.Critical)
            Return
        End If
        files1 = iso.makeFileList(filnam)

        ' Lines look like "0007 Sec: 1234 Size: 5678b.", and the list index equals the index in
        ' files1.
        For Each item In files1
            CDFileList.Items.Add(files1.IndexOf(item).ToString("D4") & " Sec: " & item.Sector & " Size: " & item.Size & "b.")
        Next
        Dim lastSector As fileInfo = GetLastSector()

        ' Free space is the image length minus the end of the last file, at 2352 bytes per raw
        ' sector: sector 1000 with size 4096 ends at 2352000 + 4096 = 2356096. The label adds
        ' size/2048 sectors, giving 1000 + 2 = 1002.
        Dim lastEmpt As Long = FileLen(filnam) - (lastSector.Sector * 2352 + lastSector.Size)
        LastSectorLbl.Text = "Last Sector: " & lastSector.Sector + (lastSector.Size / 2048)
        CDFreeSpaceLabel.Text = Math.Round(lastEmpt / 1024) & " Kbytes /  " & Math.Round(lastEmpt / 2352) & " sectors"
    End Sub
    ''' <summary>
    ''' Loads the chosen CD file from the image by its sector and size and splits it. FilnamLabel
    ''' gets the list line, so its first four characters are the file's four-digit index used in
    ''' export names.
    ''' </summary>
    Private Sub CDFileList_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CDFileList.SelectedIndexChanged
        If CDFileList.SelectedIndex = -1 Then Exit Sub
        Dim filnam = getFilnam()
        FilnamLabel.Text = CDFileList.SelectedItem.ToString
        Dim iso As New ISOTools
        Dim selFile = iso.getCDfile(filnam, files1.Item(CDFileList.SelectedIndex).Sector, files1.Item(CDFileList.SelectedIndex).Size)
        importSector.Text = files1.Item(CDFileList.SelectedIndex).Sector
        DeconstructFile(selFile.ToArray)
        ShowFileSectors(binFile)
    End Sub
    ''' <summary>
    ''' Returns an empty path when no radio is checked, which ReadCDFileTable reports as file not
    ''' found.
    ''' </summary>
    Function getFilnam()
        Dim filnam As String = ""
        If japRadio.Checked = True Then
            filnam = JapISOPath.Text
        ElseIf EngRadio.Checked = True Then
            filnam = EngISOPath.Text
        ElseIf UserRadio.Checked = True Then
            filnam = UserPath.Text
        End If
        Return filnam
    End Function
    ''' <summary>
    ''' Saves the chosen CD file's bytes unsplit; the file is read from the image before the save
    ''' dialog opens.
    ''' </summary>
    Private Sub exportBinfiletoBIN_Click(sender As Object, e As EventArgs) Handles exportBinfiletoBIN.Click
        If CDFileList.SelectedIndex = -1 Then Exit Sub

        Dim iso As New ISOTools
        Dim selFile = iso.getCDfile(getFilnam(), files1.Item(CDFileList.SelectedIndex).Sector, files1.Item(CDFileList.SelectedIndex).Size)

        If SaveFileDialog1.ShowDialog <> DialogResult.OK Then
            Return
        End If
        Dim filebytes As Byte() = selFile.ToArray
        My.Computer.FileSystem.WriteAllBytes(SaveFileDialog1.FileName, filebytes, False)
    End Sub

    ''' <summary>
    ''' Switching image empties both lists, since their indexes refer to files1 and binFile read
    ''' from the previous image.
    ''' </summary>
    Private Sub EngRadio_CheckedChanged(sender As Object, e As EventArgs) Handles EngRadio.CheckedChanged, UserRadio.CheckedChanged, japRadio.CheckedChanged
        CDFileList.Items.Clear()
        SelBinFiles.Items.Clear()
    End Sub


    ''' <summary>
    ''' Each pair of handlers below passes the same control and offset to PatchBytes and differs
    ''' only in the Boolean, so reading and writing one setting always use the same place.
    ''' </summary>
    Private Sub ReadFontWide1_Click(sender As Object, e As EventArgs) Handles ReadFontWide1.Click
        PatchBytes(FontWide1, &H1B564, False)
    End Sub

    Private Sub WriteFontWide1_Click(sender As Object, e As EventArgs) Handles WriteFontWide1.Click
        PatchBytes(FontWide1, &H1B564, True)
    End Sub

    Private Sub coordMultiAsmRd_Click(sender As Object, e As EventArgs) Handles coordMultiAsmRd.Click
        PatchBytes(TextCharSpacer, &H1D2B0, False)
    End Sub

    Private Sub coordMultiAsmWr_Click(sender As Object, e As EventArgs) Handles coordMultiAsmWr.Click
        PatchBytes(TextCharSpacer, &H1D2B0, True)
    End Sub

    Private Sub DialLeftSpaceRd_Click(sender As Object, e As EventArgs) Handles DialLeftSpaceRd.Click
        PatchBytes(DialLeftSpaceText, &H8BA3D, False)
    End Sub

    Private Sub DialLeftSpaceWr_Click(sender As Object, e As EventArgs) Handles DialLeftSpaceWr.Click
        PatchBytes(DialLeftSpaceText, &H8BA3D, True)
    End Sub
End Class
