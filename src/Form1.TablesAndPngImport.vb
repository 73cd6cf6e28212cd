' Writes sector-addressed pointer tables into disc files, checks that new data will fit before the
' next file on the disc, imports raw files and PNG images into the user ISO, exports one entry
' from a range of files, and fills lists and grids from file data. Byte addresses are split into a
' sector index (address \ 2048) and an offset inside that sector (address Mod 2048); both are
' stored as 16-bit values. The shared list files1 gives each file's sector and size, and binFile
' holds the entries of the currently split file. PNG import re-encodes entries in binFile, joins
' them into one sector-aligned block, calls TestImportSize, writes the pointer table and then
' writes the block and the updated file list.
Imports System.ComponentModel

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Writes 150 eight-byte entries into two files at different fixed offsets, so addr and binFile
    ''' must each hold at least 150 items. Each entry is offset-in-sector, sector, a type byte, then
    ''' 0, 1, 0. The type byte is 2 when the entry crosses a sector end and 1 otherwise. For
    ''' example, address 5000 gives sc = 2 and ss = 904; with Size 1200, 904 + 1200 = 2104 &gt;
    ''' 2048, so the type is 2.
    ''' </summary>
    Public Sub Update0073SummonScriptTable(ByRef addr As List(Of Integer))

        Dim cdt As New ISOTools
        ' Both files get the same entry bytes, and each is saved back at the sector and size it
        ' was read from.
        Dim file1 = cdt.getCDfile(UserPath.Text, files1(73).Sector, files1(73).Size)
        Dim file2 = cdt.getCDfile(UserPath.Text, files1(74).Sector, files1(74).Size)
        'THIS Table Lists Scripts Chains Index 32770
        Dim ityp As Integer = 0
        For i = 0 To 149
            Dim off As Integer = (i * 8) + &H3FC4
            Dim rep As Integer = (i * 8) + &H3B10
            Dim sc As Short = addr(i) \ 2048
            Dim ss As Short = addr(i) Mod 2048

            ' BitConverter uses the host byte order, so on little-endian machines the low byte is
            ' written first.
            file1(off) = BitConverter.GetBytes(ss)(0)
            file1(off + 1) = BitConverter.GetBytes(ss)(1)
            file1(off + 2) = BitConverter.GetBytes(sc)(0)
            file1(off + 3) = BitConverter.GetBytes(sc)(1)
            file2(rep) = BitConverter.GetBytes(ss)(0)
            file2(rep + 1) = BitConverter.GetBytes(ss)(1)
            file2(rep + 2) = BitConverter.GetBytes(sc)(0)
            file2(rep + 3) = BitConverter.GetBytes(sc)(1)

            ityp = 1
            If ss + binFile(i).Size > 2048 Then ityp = 2
            file1(off + 4) = ityp
            file1(off + 5) = 0
            file1(off + 6) = 1
            file1(off + 7) = 0

            file2(rep + 4) = ityp
            file2(rep + 5) = 0
            file2(rep + 6) = 1
            file2(rep + 7) = 0

        Next
        cdt.saveCDfile(UserPath.Text, files1(73).Sector, files1(73).Size, file1.ToArray)
        cdt.saveCDfile(UserPath.Text, files1(74).Sector, files1(74).Size, file2.ToArray)
    End Sub

    ''' <summary>
    ''' Writes one entry per binFile item at the given offset in the file at Sector, so addr needs
    ''' at least binFile.Count items. Each entry is offset-in-sector, sector and a 32-bit byte
    ''' length. Address 6144 gives ss = 0 and sc = 3.
    ''' </summary>
    Public Sub MakePointersTable(ByRef addr As List(Of Integer), Sector As Integer, Size As Integer, offset As Integer)
        Dim cdt As New ISOTools
        Dim f1 = cdt.getCDfile(UserPath.Text, Sector, Size)
        For i = 0 To binFile.Count - 1
            Dim off As Integer = (i * 8) + offset
            Dim sc As Short = addr(i) \ 2048
            Dim ss As Short = addr(i) Mod 2048

            f1(off) = BitConverter.GetBytes(ss)(0)
            f1(off + 1) = BitConverter.GetBytes(ss)(1)
            f1(off + 2) = BitConverter.GetBytes(sc)(0)
            f1(off + 3) = BitConverter.GetBytes(sc)(1)
            Dim vv As Integer = binFile(i).Bytes.Count
            ' When Compr is 0 the stored length is the byte count less 8; for example, 1032 bytes
            ' store 1024.
            If binFile(i).Compr = 0 Then vv = vv - 8

            f1(off + 4) = BitConverter.GetBytes(vv)(0)
            f1(off + 5) = BitConverter.GetBytes(vv)(1)
            f1(off + 6) = BitConverter.GetBytes(vv)(2)
            f1(off + 7) = BitConverter.GetBytes(vv)(3)

        Next
        cdt.saveCDfile(UserPath.Text, Sector, Size, f1.ToArray)
    End Sub


    ''' <summary>
    ''' Builds the same eight-byte layout as MakePointersTable, reading sizes from binFile, but
    ''' always stores the full byte count and writes the table to a disk file. Any existing file is
    ''' replaced.
    ''' </summary>
    Public Sub SavePointersTableToFile(ByRef addr As List(Of Integer), Filname As String, ByRef binf As List(Of rleFile))
        Dim tmpPtrData As New List(Of Byte)

        For i = 0 To binFile.Count - 1
            Dim sc As Short = addr(i) \ 2048
            Dim ss As Short = addr(i) Mod 2048

            tmpPtrData.Add(BitConverter.GetBytes(ss)(0))
            tmpPtrData.Add(BitConverter.GetBytes(ss)(1))
            tmpPtrData.Add(BitConverter.GetBytes(sc)(0))
            tmpPtrData.Add(BitConverter.GetBytes(sc)(1))
            Dim sizb As Integer = binFile(i).Bytes.Count
            tmpPtrData.Add(BitConverter.GetBytes(sizb)(0))
            tmpPtrData.Add(BitConverter.GetBytes(sizb)(1))
            tmpPtrData.Add(BitConverter.GetBytes(sizb)(2))
            tmpPtrData.Add(BitConverter.GetBytes(sizb)(3))
        Next


        My.Computer.FileSystem.WriteAllBytes(Filname, tmpPtrData.ToArray, False)
    End Sub


    ''' <summary>
    ''' Returns True when the data may be written at importSector and False when the caller must
    ''' stop. That can happen after the user has been offered a .bin copy instead.
    ''' </summary>
    Public Function TestImportSize(ByRef finalPack As List(Of Byte))
        Dim fls As New List(Of fileInfo)
        For Each it In files1
            fls.Add(it)
        Next
        ' Sorting a copy leaves files1 in its original order for the other methods.
        fls.Sort(Function(x, y) x.Sector.CompareTo(y.Sector))
        ' The first other file that starts at or after the target sector. The selected file's own
        ' sectors may be written over.
        Dim indx = fls.FindIndex(Function(x) x.Sector >= CInt(importSector.Text) And x.FileID <> CDFileList.SelectedIndex)

        ' Targets at or beyond sector 278000 skip the overlap check entirely. Text that is not
        ' numeric throws during the conversion.
        If Not (importSector.Text < 278000) Then
            Return True
        End If
        ' Rounded up to whole sectors. For example, 5000 bytes give 2 full sectors plus a part, so
        ' 3 sectors.
        Dim execsize As Integer = (finalPack.Count \ 2048)
        If (finalPack.Count Mod 2048 > 0) Then execsize += 1
        Dim currentSec As Integer = importSector.Text
        ' The free space is the distance to that file's start sector. With no file after the
        ' target, nothing is overwritten.
        If indx = -1 Then Return True
        Dim NextSec As Integer = fls(indx).Sector

#Disable Warning BC42016
        ' For example, with currentSec 1000, NextSec 1002 and 3 sectors needed, 1003 > 1002, so
        ' the user is warned.
        If execsize + currentSec > NextSec Then
#Enable Warning BC42016
            Dim mb As MsgBoxResult = MsgBox("File is Overriding Next FILE sectors in ISO! " & vbNewLine &
                                            execsize & "sects > " & NextSec - currentSec & " Free sectors" & vbNewLine &
                                            "Want to save to .bin?", MsgBoxStyle.YesNo)
            If (mb = MsgBoxResult.No) Then Return False
            If (SaveFileDialog1.ShowDialog() <> Windows.Forms.DialogResult.OK) Then Return False
            My.Computer.FileSystem.WriteAllBytes(SaveFileDialog1.FileName, finalPack.ToArray, False)
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' The file dialog is shown before the user-ISO check. Without Mode2352, data is padded with
    ''' zeros to whole sectors, so 3000 bytes become 4096. The size table changes only if
    ''' UpdateSizeTable is checked.
    ''' </summary>
    Private Sub importRAWtoSel_Click(sender As Object, e As EventArgs) Handles importRAWtoSel.Click
        If (OpenFileDialog1.ShowDialog() <> DialogResult.OK) Then Exit Sub
        If UserRadio.Checked = False Then
            MsgBox("YOU CAN IMPORT ONLY IN USER ISO!!!")
            Exit Sub
        End If
        Dim bytz As List(Of Byte) = My.Computer.FileSystem.ReadAllBytes(OpenFileDialog1.FileName).ToList
        If Mode2352.Checked = False Then
            If (bytz.Count Mod 2048 > 0) Then
                Dim GO As Integer = 2048 - bytz.Count Mod 2048
                For i = 1 To GO
                    bytz.Add(0)
                Next
            End If
        End If
        Dim cds As New ISOTools
        cds.saveCDfile(UserPath.Text, CInt(importSector.Text), bytz.Count, bytz.ToArray)
        If (UpdateSizeTable.Checked = True) Then
            files1(CDFileList.SelectedIndex).Size = bytz.Count
            files1(CDFileList.SelectedIndex).Sector = CInt(importSector.Text)
            cds.UpdateFileListTable(UserPath.Text, files1)
        End If
        MsgBox("RawFileImported :-X")

    End Sub

    ''' <summary>
    ''' Suggests a sector after the file that starts last. For example, Sector 200000 and Size 5000
    ''' give 200000 + 2 + 10 = 200012. Integer division drops the partial sector, which the margin
    ''' of 10 covers.
    ''' </summary>
    Private Sub getFreeSector_Click(sender As Object, e As EventArgs) Handles getFreeSector.Click
        Dim lf As fileInfo = GetLastSector()
        importSector.Text = lf.Sector + (lf.Size \ 2048) + 10
    End Sub

    ''' <summary>
    ''' Picks the highest start sector, not the highest end sector.
    ''' </summary>
    Public Function GetLastSector()
        Return files1.OrderByDescending(Function(x) x.Sector).FirstOrDefault
    End Function

    ''' <summary>
    ''' For files 181 to 577, splits each file with DeconstructFile, decodes binFile entry 8 and
    ''' writes it to a folder. Entry 8 is decoded with Unrle when Compr is 2 and with Unrle2
    ''' otherwise. Files are read from getFilnam, not UserPath, and names carry a suffix for the
    ''' chosen region, for example "0181_08_0_8_U".
    ''' </summary>
    Private Sub Export181577_Click(sender As Object, e As EventArgs) Handles Export181577.Click
        Dim vbz = ""
        If CDFileList.Items.Count > 0 Then
            Dim dpz = WorkDir.Text & "0181_ALL_SCENERY"
            If Not IO.Directory.Exists(dpz) Then IO.Directory.CreateDirectory(dpz)
            ExportBinPath.Text = dpz & "\"
            If japRadio.Checked = True Then vbz = "_J"
            If EngRadio.Checked = True Then vbz = "_E"
            If UserRadio.Checked = True Then vbz = "_U"
        Else
            MsgBox("Please,Select And Load ISO")
            Exit Sub
        End If
        Dim iso As New ISOTools
        Dim rlt As New rleTools
        Dim rpath = getFilnam()
        For i = 181 To 577
            Dim SavePath As String = ExportBinPath.Text & "0" & i & "_08_0_8" & vbz

            Dim file1 = iso.getCDfile(rpath, files1(i).Sector, files1(i).Size)

            DeconstructFile(file1.ToArray)
            Dim rlf As rleFile = binFile(8)
            Dim unrl As New List(Of Byte)
            If rlf.Compr = 2 Then
                unrl = rlt.Unrle(rlf.Bytes)
            Else
                unrl = rlt.Unrle2(rlf.Bytes)
            End If

            My.Computer.FileSystem.WriteAllBytes(SavePath, unrl.ToArray, False)
        Next
        MsgBox("EXPORTED TO " & ExportBinPath.Text)
    End Sub

    ''' <summary>
    ''' Each row shows the first sector, the first sector after the file, and the count. For
    ''' example, ID 12 at Sector 300 with Size 5000 gives "0012 Sec: 300 - 303 (3)".
    ''' </summary>
    Private Sub ShowSorted_Click(sender As Object, e As EventArgs) Handles ShowSorted.Click
        SortedFileList.Items.Clear()
        Dim sortedItm As New List(Of fileInfo)
        For Each it In files1
            sortedItm.Add(it)
        Next
        sortedItm.Sort(Function(x, y) x.Sector.CompareTo(y.Sector))
        For Each it In sortedItm
            Dim Secs As Integer = it.Size \ 2048
            If (it.Size Mod 2048) > 0 Then Secs += 1
            SortedFileList.Items.Add(it.FileID.ToString("D4") & " Sec: " & it.Sector & " - " & it.Sector + Secs & " (" & Secs & ")")
        Next
    End Sub

    Private Sub ScriptView_Click(sender As Object, e As EventArgs) Handles ScriptView.Click
        Dim nd As New ScriptCheck
        nd.Show()
    End Sub

    ''' <summary>
    ''' Runs MakeDictTree on the bytes of a fixed local file, with empty dictionary and repeat
    ''' lists.
    ''' </summary>
    Private Sub makeTreeTest_Click(sender As Object, e As EventArgs) Handles makeTreeTest.Click
        Dim rlf As New rleTools
        Dim file1 = My.Computer.FileSystem.ReadAllBytes("D:\Games\PSX\Persona.2.Innocent.Sin\Export\UnRLE\0181_ALL_SCENERY\1112").ToList
        rlf.MakeDictTree(file1, New List(Of DictElem), New List(Of RepeatElem))
    End Sub

    Private Sub OffsetEditorBtn_Click(sender As Object, e As EventArgs) Handles OffsetEditorBtn.Click
        Dim nd As New StringsOffsetEditorvb
        nd.Show()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim nd As New DungeonEditor
        nd.Show()
    End Sub

    Private Sub ImgShow_Click(sender As Object, e As EventArgs) Handles ImgShow.Click
        DrawImage()
    End Sub

    ''' <summary>
    ''' Redraws on each change so the palette shift shows at once.
    ''' </summary>
    Private Sub ClutShift_ValueChanged(sender As Object, e As EventArgs) Handles ClutShift.ValueChanged
        DrawImage()
    End Sub

    ''' <summary>
    ''' File names must hold four underscore-separated numbers; the first must equal the selected CD
    ''' file and the second picks the binFile entry. For example, "1123_5_0_0.png" replaces entry 5
    ''' of file 1123. Non-numeric parts throw on conversion.
    ''' </summary>
    Private Sub PNGimport_Click(sender As Object, e As EventArgs) Handles PNGimport.Click
        OpenFileDialog1.Multiselect = True
        If OpenFileDialog1.ShowDialog() <> DialogResult.OK Then Exit Sub
        OpenFileDialog1.Multiselect = False
        If UserRadio.Checked = False Then
            MsgBox("YOU CAN IMPORT ONLY IN USER ISO!!!")
            Exit Sub
        End If
        Dim EntryBytes As New List(Of Byte)

        For Each fil In OpenFileDialog1.FileNames
            Dim mtchs = Split(IO.Path.GetFileNameWithoutExtension(fil), "_")
            Dim id1 As Integer = mtchs(0), id2 As Integer = mtchs(1), id3 As Integer = mtchs(2), id4 As Integer = mtchs(3)
            Debug.WriteLine("Importing... " & IO.Path.GetFileNameWithoutExtension(fil))
            If id1 <> CDFileList.SelectedIndex Then
                MsgBox("Select File From CD and Proper file to import! IDs not equal!" & vbNewLine & "" & fil, MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly)
                Exit Sub
            End If
            Dim pimg = My.Computer.FileSystem.ReadAllBytes(fil).ToList
            Dim rf = binFile(id2)
            Dim png As New pngImage
            png.InitBitMap(fil)
            ' An empty result stops the import. Entries already replaced in earlier loop passes
            ' stay changed in binFile, although nothing has been written to disc yet.
            Dim rawsh = png.ParsePNGgetData(pimg, rf)
            If rawsh.Count = 0 Then
                MsgBox("ERROR! Returned EmptyData???")
                Exit Sub
            End If
            Dim rlt As New rleTools
            If rf.Compr = 0 Then
                EntryBytes = rlt.MakeUncompressedImage(rawsh.ToArray, rf)
            Else
                EntryBytes = rlt.encodeRLE2images(rawsh.ToArray, rf)
            End If
            If EntryBytes.Count = 0 Then
                MsgBox("Import Error in file #" & id2)
                Exit Sub
            End If
            binFile(id2).Bytes = EntryBytes.ToArray
            ' BytesAfter is cleared so the rebuilt entry gets no trailing zero padding.
            binFile(id2).BytesAfter = 0
        Next

        ' Joins every binFile entry into one block and records each entry's start offset for the
        ' pointer table.
        Dim cursec As Integer = 0
        Dim imgResult As New List(Of Byte)
        Dim ptrsTbl As New List(Of Integer)
        For Each bf As rleFile In binFile
            If IgnoreGaps.Checked = False Then
                If bf.SectorID <> cursec Then
#Disable Warning BC42016
                    ' The outer Mod turns an aligned length into 0 padding. For example, 5000
                    ' bytes give 1144 zeros and end at 6144, while 4096 bytes give none.
                    Dim GO1 As Integer = (2048 - imgResult.Count Mod 2048) Mod 2048
#Enable Warning BC42016
                    For i = 0 To GO1 - 1
                        imgResult.Add(0)
                    Next
                End If
            End If
            ' The start offset is a byte address that MakePointersTable later splits into sector
            ' and offset.
            ptrsTbl.Add(imgResult.Count)
            imgResult.AddRange(bf.Bytes)
            For ia = 0 To bf.BytesAfter - 1
                imgResult.Add(0)
            Next
#Disable Warning BC42016
            Dim GO2 As Integer = 2048 - imgResult.Count Mod 2048
#Enable Warning BC42016
            ' Fills the sector only when 20 or fewer bytes remain. For example, a length of 6140
            ' gets 4 zeros, and an aligned length gives 2048, which is skipped.
            If GO2 <= 20 And GO2 > 0 Then
                For i = 1 To GO2
                    imgResult.Add(0)
                Next
            End If
            cursec = bf.SectorID
        Next
        If imgResult.Count Mod 2048 > 0 Then
#Disable Warning BC42016
            Dim GO3 As Integer = 2048 - imgResult.Count Mod 2048
#Enable Warning BC42016
            For i = 1 To GO3
                imgResult.Add(0)
            Next
        End If
        ' The check runs before anything is written, so a refusal leaves both the disc and the
        ' pointer tables unchanged.
        If Not TestImportSize(imgResult) Then Exit Sub
        ' Only these six files have a pointer table, stored in another file at a fixed offset. For
        ' example, 1123 writes into files1(1119) at &HDBDC. Other files get no table update.
        Select Case CDFileList.SelectedIndex
            Case 1123
                'Srv_SAP.bin - Default offset for Saplings images
                MakePointersTable(ptrsTbl, files1(1123 + 0 - 4).Sector, files1(1123 + 0 - 4).Size, &HDBDC)
            Case 1081
                'Reploid Portraits
                MakePointersTable(ptrsTbl, files1(1081 + 0 - 1).Sector, files1(1081 + 0 - 1).Size, &H3D20)
            Case 1138
                'pre-attack
                MakePointersTable(ptrsTbl, files1(1138 + 0 - 7).Sector, files1(1138 + 0 - 7).Size, &H95C4)
            Case 1137
                'Attack counter
                MakePointersTable(ptrsTbl, files1(1137 + 0 - 7).Sector, files1(1137 + 0 - 7).Size, &H6184)
            Case 1136
                'post-attack
                MakePointersTable(ptrsTbl, files1(1136 + 0 - 7).Sector, files1(1136 + 0 - 7).Size, &HC060)
            Case 1135
                'Talk selecta
                MakePointersTable(ptrsTbl, files1(1135 + 0 - 7).Sector, files1(1135 + 0 - 7).Size, &H6908)
        End Select

        Dim cds As New ISOTools
        cds.saveCDfile(UserPath.Text, CInt(importSector.Text), imgResult.Count, imgResult.ToArray)
        ' Unlike raw import, the file list table is always updated here.
        files1(CDFileList.SelectedIndex).Size = imgResult.Count
        files1(CDFileList.SelectedIndex).Sector = CInt(importSector.Text)
        cds.UpdateFileListTable(UserPath.Text, files1)
        ' UBound plus one is the number of selected images.
        MsgBox($"Imported {UBound(OpenFileDialog1.FileNames) + 1} images in {CDFileList.SelectedIndex} - {imgResult.Count} bytes", MsgBoxStyle.Exclamation)
    End Sub

    Private Sub BackgroundWorker1_ProgressChanged(sender As Object, e As ProgressChangedEventArgs) Handles BackgroundWorker1.ProgressChanged

    End Sub

    ''' <summary>
    ''' Decodes bytes from file 1126 starting at &amp;H35EC until the grid holds 172 rows; if the
    ''' data runs out first, indexing past its end throws. Byte 128 ends a row, 129 adds a space,
    ''' other bytes above 127 become [C=n-128], bytes up to 26 add &amp;H40, and bytes 27 to
    ''' &amp;H34 add &amp;H46. For example, 1 becomes "A" (65) and 27 becomes "a" (97).
    ''' </summary>
    Private Sub TitlesLoad_Click(sender As Object, e As EventArgs) Handles TitlesLoad.Click
        Dim iso As New ISOTools
        Dim d = iso.getCDfile(UserPath.Text, files1(1126).Sector, files1(1126).Size)
        Dim t As Integer = &H35EC
        TGrid.Rows.Clear()
        Dim str = ""
        Do
            Select Case d(t)
                Case 128
                    TGrid.Rows.Add(str)
                    str = ""
                Case 129
                    str = str & " "
                Case Is > 127
                    str = str & "[C=" & d(t) - &H80 & "]"
                Case Is <= 26
                    str = str & Chr(d(t) + &H40)
                Case Is <= &H34
                    str = str & Chr(d(t) + &H46)
                ' Byte 59 adds a separator row but keeps the text being built, so that text
                ' carries on into the next row.
                Case Is = 59
                    TGrid.Rows.Add("------")
                Case Else
                    str = str & "[B=" & d(t) & "]"
            End Select

            t += 1
        Loop While TGrid.Rows.Count < 172
    End Sub

End Class
