' Form1 code for editing the user disc image: reading or writing single bytes, patching a file on
' the CD at fixed offsets, running the ScriptTools text converters, and searching the entries of
' the loaded container for a hex pattern. Most of it shares form state: files1 holds the sector
' and size of each CD file, binFile holds the entries of the container picked in CDFileList, and
' UserPath names the image. The import path replaces entries in binFile and rebuilds the container
' into one sector-aligned byte array. It then records each entry's start offset and rewrites the
' tables in CD file 1 from those offsets, before saving the data and updating the file list table.
Imports System.Text
Imports System.IO
Imports Zlib

Partial Public Class Form1
    Inherits Form

#Region "FILES EDIT"
    ''' <summary>
    ''' Reads or writes one byte at address in the file named by UserPath. A read puts the byte into
    ''' the text box as a decimal number, and a write needs numeric text, which Convert.ToByte turns
    ''' into the byte.
    ''' </summary>
    Private Sub PatchBytes(ByRef textbox As TextBox, address As Integer,
                           Write As Boolean)
        Dim userF = UserPath.Text
        If Not IO.File.Exists(userF) Then MsgBox("USER BIN NOT FOUND!", MsgBoxStyle.Critical) : Exit Sub
        If Write = True Then
            If Not IsNumeric(textbox.Text) Then MsgBox("Not Numeric textBox!", MsgBoxStyle.Critical) : Exit Sub
        End If
        ' Using closes the file also when a read past its end or a value outside 0-255 throws.
        If Write = False Then
            Using fs As New FileStream(userF, FileMode.Open, FileAccess.Read)
                Dim reader As BinaryReader = New BinaryReader(fs)
                reader.BaseStream.Position = address
                Dim smplowbyte = reader.ReadBytes(1)
                textbox.Text = smplowbyte(0)
                reader.Dispose()
            End Using
        Else
            Using fs As New FileStream(userF, FileMode.Open, FileAccess.Write)
                Dim writer As BinaryWriter = New BinaryWriter(fs)
                writer.BaseStream.Position = address
                Dim newlow() As Byte = {Convert.ToByte(textbox.Text)}
                writer.Write(newlow, 0, 1)
                writer.Dispose()
            End Using
        End If
    End Sub
    ''' <summary>
    ''' Rewrites six bytes of CD file 1119; each offset pairs with the byte at the same index in
    ''' newbytes.
    ''' </summary>
    Private Sub PatchCytyTextCoords_Click(sender As Object, e As EventArgs) Handles PatchCytyTextCoords.Click
        Dim offsets As New List(Of Integer)
        Dim newbytes As New List(Of Byte)
        'City 6.00 7.00
        offsets.AddRange({&H2320, &H2321, &H2322, &H2323, &H2328, &H2360})
        newbytes.AddRange({&H0, &H0, &H0, &H0, &H40, &H5})
        PatchFile(offsets, newbytes, files1(1119).Sector, files1(1119).Size)
    End Sub
    ''' <summary>
    ''' Loads the whole CD file, overwrites each offset with the byte at the same index, and saves
    ''' it back with the same sector and size, so the file length does not change. bytes needs at
    ''' least as many entries as offsets, and the message counts bytes, not offsets.
    ''' </summary>
    Private Sub PatchFile(offsets As List(Of Integer), ByRef bytes As List(Of Byte),
                          Sector As Integer, Size As Integer)
        Dim iso As New ISOTools
        Dim CDFile = iso.getCDfile(getFilnam, Sector, Size)
        For p = 0 To offsets.Count - 1
            CDFile(offsets(p)) = bytes(p)
        Next
        iso.saveCDfile(getFilnam, Sector, Size, CDFile.ToArray)
        MsgBox("Patched! " & bytes.Count & " bytes!")
    End Sub
#End Region
#Region "BASIC MAIN"
    ''' <summary>
    ''' Writes 101 values, 100 down to 0, to the debug output.
    ''' </summary>
    Private Sub tstBtn_Click(sender As Object, e As EventArgs) Handles tstBtn.Click
        For z As Integer = 100 To 0 Step -1
            Debug.WriteLine(z)
        Next
    End Sub
    ''' <summary>
    ''' Needs a numeric count, a selected list entry and the user image; the selected index is
    ''' passed plus one.
    ''' </summary>
    Private Sub RawToSectorImport_Click(sender As Object, e As EventArgs) Handles RawToSectorImport.Click
        If Not IsNumeric(RawSectorImport.Text) Then MsgBox("Enter sector count") : Exit Sub
        If CDFileList.SelectedIndex = -1 Then Exit Sub
        If Not UserRadio.Checked Then MsgBox("YOU CAN REALLOCATE ONLY USER ISO!!!") : Exit Sub

        Dim inF As New ISOTools
        inF.ReallocateDown(UserPath.Text, files1, CDFileList.SelectedIndex + 1, RawSectorImport.Text)
        MsgBox("REALLOCATE COMPLETE 8-O SUCCESSFULLY")
    End Sub
#End Region
#Region "TXT TOOLS"
    Private Sub ExportBtn_Click(sender As Object, e As EventArgs) Handles ExportBtn.Click
        Dim txtB As New ScriptTools
        ' Without the check box no English file is read: ExportTextFile skips a name that is not there.
        txtB.ExportTextFile(InputJfile.Text, If(UseEnglish.Checked, InputEfile.Text, ""))
    End Sub
    ''' <summary>
    ''' DialogCounter is a form field and LineCounter a local; both start at zero here and the
    ''' message shows whatever they hold after every selected file is converted. Multiselect is
    ''' switched back off after OK so later single-file dialogs return one name.
    ''' </summary>
    Private Sub ImportTXT_Click(sender As Object, e As EventArgs) Handles ImportTXT.Click
        DialogCounter = 0
        Dim LineCounter As Integer = 0
        OpenFileDialog1.Multiselect = True
        If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim txtT As New ScriptTools
            OpenFileDialog1.Multiselect = False
            For Each File As String In OpenFileDialog1.FileNames
                Debug.WriteLine("Converting " & File)
                txtT.importTextFile(File, DialogCounter, LineCounter)
            Next
            MsgBox("Success! Converted " & UBound(OpenFileDialog1.FileNames) + 1 & " file(s)" & Chr(13) & Chr(10) &
                   "Overall Dialogs Count: " & DialogCounter &
                   Chr(13) & Chr(10) & "Overall Lines Count: " & LineCounter)
        End If
    End Sub
    ''' <summary>
    ''' Same flow as the text import above, but each file goes through importContactFile.
    ''' </summary>
    Private Sub ConvertContactScript_Click(sender As Object, e As EventArgs) Handles ConvertContactScript.Click
        DialogCounter = 0
        Dim LineCounter As Integer = 0
        OpenFileDialog1.Multiselect = True
        If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim txtT As New ScriptTools
            OpenFileDialog1.Multiselect = False
            For Each File As String In OpenFileDialog1.FileNames
                Debug.WriteLine("Converting " & File)
                txtT.importContactFile(File, DialogCounter, LineCounter)
            Next
            MsgBox("Success! Converted " & UBound(OpenFileDialog1.FileNames) + 1 & " file(s)" & Chr(13) & Chr(10) &
                   "Overall Dialogs Count: " & DialogCounter &
                   Chr(13) & Chr(10) & "Overall Lines Count: " & LineCounter)
        End If
    End Sub
    Private Sub SelExportCript_Click(sender As Object, e As EventArgs) Handles SelExportCript.Click
        OpenFileDialog1.Multiselect = True
        If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            OpenFileDialog1.Multiselect = False
            Dim txtB As New ScriptTools
            For Each File As String In OpenFileDialog1.FileNames
                ' The output path is the input path with its last character replaced by E, for
                ' example C:\t\A01J becomes C:\t\A01E.
                Dim output As String = File.Substring(0, File.Length - 1) & "E"
                txtB.ExportTextFile(File, output)
            Next
            MsgBox(String.Format("Success! Exported {0} file(s)", UBound(OpenFileDialog1.FileNames) + 1))
        End If
    End Sub
    Private Sub MenuTXTConvert_Click(sender As Object, e As EventArgs) Handles MenuTXTConvert.Click
        If OpenFileDialog1.ShowDialog <> Windows.Forms.DialogResult.OK Then Exit Sub
        ' The text is read as code page 1251 and split on CR LF only. The result is written next
        ' to the input with .bin appended, replacing any earlier output.
        Dim lines = Split(My.Computer.FileSystem.ReadAllText(OpenFileDialog1.FileName, Encoding.GetEncoding(1251)), vbCrLf)
        Dim txtT As New ScriptTools
        Dim menuBytes = txtT.GenerateMenu(lines).ToArray
        Dim output As String = OpenFileDialog1.FileName & ".bin"
        My.Computer.FileSystem.WriteAllBytes(output, menuBytes, False)
        MsgBox("SAVED " & output)
    End Sub
    Private Sub ConfigMenuTxt_Click(sender As Object, e As EventArgs) Handles ConfigMenuTxt.Click
        If OpenFileDialog1.ShowDialog <> Windows.Forms.DialogResult.OK Then Exit Sub
        ' Same as the menu conversion above, but the lines go to GenerateConfigMenu as a list.
        Dim lines = Split(My.Computer.FileSystem.ReadAllText(OpenFileDialog1.FileName, Encoding.GetEncoding(1251)), vbCrLf).ToList
        Dim txtT As New ScriptTools
        Dim menuBytes = txtT.GenerateConfigMenu(lines).ToArray
        Dim output As String = OpenFileDialog1.FileName & ".bin"
        My.Computer.FileSystem.WriteAllBytes(output, menuBytes, False)
        MsgBox("SAVED " & output)
    End Sub
#End Region
#Region "ADDRESS SCANNER"
    ''' <summary>
    ''' Redraws only when the length is a multiple of 4. A new blank bitmap is shown before the
    ''' empty check, so clearing the box blanks the picture, and non-hex characters make
    ''' SoapHexBinary.Parse throw.
    ''' </summary>
    Private Sub TextBox5_TextChanged(sender As Object, e As EventArgs) Handles TextBox5.TextChanged
        If TextBox5.Text.Length Mod 4 > 0 Then Exit Sub
        drawSurface = New Bitmap(PictureBox1.ClientSize.Width, PictureBox1.ClientSize.Height)
        PictureBox1.Image = drawSurface
        Dim HexBytes As Byte() = System.Runtime.Remoting.Metadata.W3cXsd2001.SoapHexBinary.Parse(TextBox5.Text).Value
        If HexBytes.Length = 0 Then Exit Sub
        Dim pen As New FontTools
        pen.DrawChars(HexBytes.ToList, drawSurface)
    End Sub
    ''' <summary>
    ''' Returns the first index where the whole pattern matches, or -1. A pattern longer than the
    ''' data returns -1. An empty pattern throws on searchBytes(0), so the caller passes none.
    ''' </summary>
    Private Function ByteSearch(searchIn As Byte(), searchBytes As Byte()) As Integer
        Dim found As Boolean
        ' The last start index is the one where the pattern still fits: for 10 data bytes and a
        ' 3-byte pattern, i runs 0 to 7. After the first byte matches, the rest are compared from
        ' the end backwards, stopping at the first mismatch.
        For i As Integer = 0 To searchIn.Length() - searchBytes.Length
            If searchIn(i) = searchBytes(0) Then
                found = True
                For j As Integer = searchBytes.Length - 1 To 1 Step -1
                    If searchIn(i + j) <> searchBytes(j) Then
                        found = False
                        Exit For
                    End If
                Next
                If found Then Return i
            End If
        Next
        Return -1
    End Function
    Private Sub SearchHexPattern_Click(sender As Object, e As EventArgs) Handles SearchHexPattern.Click
        ' Hex must come in byte pairs, at least one. Every file that contains the pattern gets its
        ' own message.
        If HexPatternBox.Text.Length Mod 2 > 0 Or HexPatternBox.Text.Length = 0 Then Exit Sub
        Dim HexBytes As Byte() = System.Runtime.Remoting.Metadata.W3cXsd2001.SoapHexBinary.Parse(HexPatternBox.Text).Value
        ' With decodeOnSearch checked, each entry is decoded by the method its Compr value selects
        ' (0, 1, or any other). The message shows index F with the SelBinFiles item at that index,
        ' so that list must follow binFile's order.
        Dim rle As New rleTools
        For F As Integer = 0 To binFile.Count - 1
            Dim Res As Byte()
            If decodeOnSearch.Checked = True Then
                Select Case binFile(F).Compr
                    Case 0 : Res = rle.UnrleNocompr(binFile(F).Bytes).ToArray
                    Case 1 : Res = rle.Unrle2(binFile(F).Bytes).ToArray
                    Case Else : Res = rle.Unrle(binFile(F).Bytes).ToArray
                End Select
            Else
                Res = binFile(F).Bytes.ToArray
            End If
            Dim SuccF = ByteSearch(Res, HexBytes)
            If SuccF > -1 Then MsgBox("FOUND! " & vbNewLine & "In " & F & " _ " & SelBinFiles.Items(F).ToString)
        Next
    End Sub
    'EXPERIMENTAL
    Private Sub SaveShadowDisc_Click(sender As Object, e As EventArgs) Handles SaveShadowDisc.Click
        Dim iso As New ISOTools
        ' Writes the work folder's SHADOW.BIN into the user image at a fixed sector and size.
        Dim bytes = My.Computer.FileSystem.ReadAllBytes(WorkDir.Text & "SHADOW.BIN")
        iso.saveCDfile(UserPath.Text, 278075, 35000000, bytes)
    End Sub
#End Region
#Region "FILES IMPORT"
    ''' <summary>
    ''' Each selected file name must be four numeric fields joined by underscores: CD index, entry
    ''' index, type and compression; CInt throws on anything else.
    ''' </summary>
    Private Sub importToBin_Click(sender As Object, e As EventArgs) Handles importToBin.Click
        If Not UserRadio.Checked Then MsgBox("YOU CAN IMPORT ONLY IN USER ISO!!!") : Exit Sub
        OpenFileDialog1.Multiselect = True
        If OpenFileDialog1.ShowDialog <> Windows.Forms.DialogResult.OK Then Exit Sub
        OpenFileDialog1.Multiselect = False
        Dim txtT As New ScriptTools
        For Each File As String In OpenFileDialog1.FileNames
            Dim EntryBytes As New List(Of Byte)
            Dim Fexact = Split(Path.GetFileNameWithoutExtension(File), "_")
            Dim CDindex = CInt(Fexact(0))
            Dim binFileindex = CInt(Fexact(1))
            Dim type = CInt(Fexact(2))
            Dim Compr = CInt(Fexact(3))
            Debug.WriteLine("Importing... " & Path.GetFileNameWithoutExtension(File))
            ' Exit Sub here stops the whole import, and entries from earlier files in the
            ' selection are already replaced in binFile.
            If Not CDindex = CDFileList.SelectedIndex Then MsgBox("Select File From CD and Proper file to import! IDs not equal!" & Chr(13) & Chr(10) & File, MsgBoxStyle.Critical) : Exit Sub
            Dim FileBytes = My.Computer.FileSystem.ReadAllBytes(File)
            Dim RleF = binFile(binFileindex)
            ' For an uncompressed entry, either forced RLE after confirmation or an 8-byte header:
            ' type, 0, the two low bytes of ID, then the total length FileBytes + 8 as four bytes
            ' in BitConverter order. For example, a 100-byte file on a little-endian machine gets
            ' a length of 108, written as 6C 00 00 00.
            If encodeTOrle.Checked = True Then
                If RleF.Compr = 0 Then
                    If ForceRle.Checked = True Then
                        If MsgBox("Warning! Source File Is not Compressed! Continue??", MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then Exit Sub
                        Dim rle3 As New rleTools
                        EntryBytes = rle3.encodeRLEnew(FileBytes, RleF)
                    Else
                        EntryBytes.Add(RleF.Type)
                        EntryBytes.Add(0)
                        EntryBytes.Add(BitConverter.GetBytes(RleF.ID)(0))
                        EntryBytes.Add(BitConverter.GetBytes(RleF.ID)(1))
                        EntryBytes.Add(BitConverter.GetBytes(FileBytes.Count + 8)(0))
                        EntryBytes.Add(BitConverter.GetBytes(FileBytes.Count + 8)(1))
                        EntryBytes.Add(BitConverter.GetBytes(FileBytes.Count + 8)(2))
                        EntryBytes.Add(BitConverter.GetBytes(FileBytes.Count + 8)(3))
                        EntryBytes.AddRange(FileBytes.ToList)
                    End If
                    ' Pads those two branches to a multiple of 4, e.g. 109 bytes gain 3 zeros to
                    ' reach 112; the compressed branch below is not padded here.
                    Dim newpadD = EntryBytes.Count Mod 4
                    If newpadD > 0 Then
                        newpadD = 4 - newpadD
                    End If
                    For i As Integer = 0 To newpadD - 1
                        EntryBytes.Add(0)
                    Next
                Else
                    Dim rle2 As New rleTools
                    EntryBytes = rle2.encodeRLEnew(FileBytes, RleF)
                End If
            Else
                EntryBytes = FileBytes.ToList
            End If
            If EntryBytes.Count = 0 Then MsgBox("Import Error in file #" & binFileindex) : Exit Sub

            binFile(binFileindex).Bytes = EntryBytes.ToArray

            ' Replaces the old trailing gap with the padding the new bytes need to end on 4 bytes
            ' (0 for the branches above that pad already).
            binFile(binFileindex).BytesAfter = (4 - EntryBytes.Count Mod 4) Mod 4

        Next

        ' Rebuilds the container in binFile order. setid starts at 0, so a first entry with
        ' SectorID 0 gets no leading padding. listAddr records each entry's start offset in the
        ' array for the table updates below.
        Dim setid As Integer = 0
        Dim array As New List(Of Byte)
        Dim listAddr As New List(Of Integer)
        For Each file1 In binFile
            If Not IgnoreGaps.Checked Then
                ' A file whose SectorID differs from the previous file's gets zero padding first,
                ' so it starts on a 2048-byte sector boundary. For example, at 5000 bytes, 1144
                ' zeros bring it to 6144; at 4096 none are needed.
                If Not file1.SectorID = setid Then
                    Dim newpad = (2048 - array.Count Mod 2048) Mod 2048
                    For i As Integer = 0 To newpad - 1
                        array.Add(0)
                    Next
                End If
            End If
            ' SectorSize rounds up to whole sectors: 5000 bytes give 2 plus 1 for the remainder,
            ' so 3.
            file1.SectorSize = file1.Bytes.Count \ 2048
            If file1.Bytes.Count Mod 2048 > 0 Then file1.SectorSize += 1
            listAddr.Add(array.Count)
            array.AddRange(file1.Bytes)

            For i As Integer = 0 To file1.BytesAfter - 1
                array.Add(0)
            Next

            ' For CD entries 77, 90 and 1075, an array ending 1 to 20 bytes short of a sector
            ' boundary is padded to it. For example, at 6130 bytes, 14 zeros bring it to 6144; an
            ' aligned array gives 2048 and gets nothing.
            If CDFileList.SelectedIndex = 77 Or CDFileList.SelectedIndex = 90 Or CDFileList.SelectedIndex = 1075 Then
                Dim newpadS = 2048 - array.Count Mod 2048
                If newpadS <= 20 And newpadS > 0 Then
                    For i As Integer = 1 To newpadS
                        array.Add(0)
                    Next
                End If
            End If

            setid = file1.SectorID
        Next
        ' Pads the end to a whole sector, so the saved size is a multiple of 2048.
        If array.Count Mod 2048 > 0 Then
            Dim newpadF = 2048 - array.Count Mod 2048
            For i As Integer = 1 To newpadF
                array.Add(0)
            Next
        End If

        ' Stops before any table or disc write when TestImportSize returns False.
        If Not TestImportSize(array) Then Exit Sub
        ' Each case rewrites the table that locates this container's entries, using the offsets in
        ' listAddr. Cases 4 and 77 first check the entry count.
        Select Case CDFileList.SelectedIndex

            Case 4
                If binFile.Count <> 153 Then MsgBox("WRONG0004 FILE!!! (files count not 152)") : Exit Sub
                Update0004ScriptTable()
            Case 90
                MakePointersTable(listAddr, files1(92).Sector, files1(92).Size, 104592)
            Case 77
                If binFile.Count <> 150 Then MsgBox("WRONG 0077 FILE!!! (files count not 150)") : Exit Sub
                Update0073SummonScriptTable(listAddr)
            Case 1112 : MakePointersTable(listAddr, 225, 4096, 1148)
            Case 1113 : MakePointersTable(listAddr, 225, 4096, 1284)
            Case 1114 : MakePointersTable(listAddr, 225, 4096, 1500)

            Case 1115 : MakePointersTable(listAddr, 225, 4096, 1692)
            Case 1116 : MakePointersTable(listAddr, 225, 4096, 1868)
            Case 1117 : MakePointersTable(listAddr, 225, 4096, 2036)
            Case 1075
                UpdateBattleContactFileTable(listAddr)

        End Select

        Dim iso As New ISOTools
        ' The data is saved first, then the selected entry's size and sector change and the file
        ' list table is written from files1.
        iso.saveCDfile(UserPath.Text, importSector.Text, array.Count, array.ToArray)

        files1(CDFileList.SelectedIndex).Size = array.Count
        files1(CDFileList.SelectedIndex).Sector = importSector.Text
        iso.UpdateFileListTable(UserPath.Text, files1)

        MsgBox(String.Format("Imported {0} files in {1} - {2} bytes", UBound(OpenFileDialog1.FileNames) + 1, CDFileList.SelectedIndex, array.Count), MsgBoxStyle.Exclamation)

    End Sub
#End Region
    ''' <summary>
    ''' Writes 8-byte entries into CD file 1 from &amp;H62720 onward. Entry F sits at &amp;H62720 +
    ''' (F - 1) * 8 and holds the in-sector offset and the sector index, each as 16 bits, then
    ''' binFile(F)'s whole sectors plus 3, then 0. For example, offset 5000 gives sector 2 and
    ''' offset 904, bytes 88 03 02 00. For F = 0 the byte at &amp;H62720 ends as 0 and F is
    ''' advanced, so the loop continues at F = 2 and entry 1 is not rewritten.
    ''' </summary>
    Public Sub UpdateBattleContactFileTable(ByRef addr As List(Of Integer))

        Dim iso As New ISOTools
        Dim CDFile = iso.getCDfile(UserPath.Text, files1(1).Sector, files1(1).Size)
        Dim startup As Integer = &H62720
        For F As Integer = 0 To addr.Count - 1
            Dim baseAddress = F * 8 + startup - 8
            Dim sector As Short = addr(F) \ 2048
            Dim offset As Short = addr(F) Mod 2048

            If F = 0 Then
                CDFile(baseAddress + 8) = addr(2) \ 2048
                CDFile(baseAddress + 8) = 0
                F += 1
            Else
                CDFile(baseAddress) = BitConverter.GetBytes(offset)(0)
                CDFile(baseAddress + 1) = BitConverter.GetBytes(offset)(1)
                CDFile(baseAddress + 2) = BitConverter.GetBytes(sector)(0)
                CDFile(baseAddress + 3) = BitConverter.GetBytes(sector)(1)
                Dim datasize As Integer = binFile(F).Bytes.Count \ 2048 + 3
                CDFile(baseAddress + 4) = datasize
                CDFile(baseAddress + 5) = 0
            End If
        Next

        iso.saveCDfile(UserPath.Text, files1(1).Sector, files1(1).Size, CDFile.ToArray)
    End Sub
    ''' <summary>
    ''' Writes 51 entries (BS 0 to 50) at &amp;H60C9C + BS * 8, each covering three consecutive
    ''' binFile entries, so 153 entries are read. Each holds two zero bytes, the running sector
    ''' start (low two bytes), the three entries' summed SectorSize, then 3 and 0. For example,
    ''' sizes 2, 1 and 1 give SegSize 4, and the next entry starts 4 sectors later. It relies on
    ''' SectorSize set during the rebuild loop, which runs before this call.
    ''' </summary>
    Public Sub Update0004ScriptTable()

        Dim iso As New ISOTools
        Dim CDFile = iso.getCDfile(UserPath.Text, files1(1).Sector, files1(1).Size)
        Dim sumSize As Integer = 0
        Dim BS As Integer = 0 'binfile segment
        Do
            Dim Baseaddress = BS * 8 + &H60C9C
            Dim SegSize As Integer = (binFile(BS * 3).SectorSize + binFile(BS * 3 + 1).SectorSize + binFile(BS * 3 + 2).SectorSize)
            CDFile(Baseaddress) = 0
            CDFile(Baseaddress + 1) = 0
            CDFile(Baseaddress + 2) = BitConverter.GetBytes(sumSize)(0)
            CDFile(Baseaddress + 3) = BitConverter.GetBytes(sumSize)(1)
            CDFile(Baseaddress + 4) = BitConverter.GetBytes(SegSize)(0)
            CDFile(Baseaddress + 5) = BitConverter.GetBytes(SegSize)(1)
            CDFile(Baseaddress + 6) = 3
            CDFile(Baseaddress + 7) = 0
            sumSize += SegSize
            BS += 1
        Loop Until BS > 50

        iso.saveCDfile(UserPath.Text, files1(1).Sector, files1(1).Size, CDFile.ToArray)
    End Sub
End Class
