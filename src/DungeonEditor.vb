' Edits the title and the entry strings of one dungeon file, shown beside the same-numbered file
' from the EngISOPath image. Loading builds file lists for both images, and LoadDungeon fetches
' file ID from each, splits it with Form1.DeconstructFile, unpacks part 0 with Unrle, and fills
' the title boxes and the grid. CurFileUnrle is the shared working buffer: readRusText reads it,
' and MakeSaveRussianString writes edits into it. SaveToISO_Click then re-packs the buffer and
' writes it back in place, or offers a separate file if the result no longer fits.
Imports renbeRel.Form1

Public Class DungeonEditor
    Public files1 As List(Of fileInfo)
    Public files2 As List(Of fileInfo)

    Public CurFile As rleFile
    Public CurFileUnrle As Byte()
    Public EngFile As rleFile
    Public EngFileUnrle As Byte()

    Private Sub DungeonEditor_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim isoIO As New ISOTools

        files1 = isoIO.makeFileList(Form1.UserPath.Text)
        files2 = isoIO.makeFileList(Form1.EngISOPath.Text)

        LoadDungeon()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' ID wraps within 97..136, so pressing back at 97 jumps to 136.
        If ID.Text = 97 Then
            ID.Text = 136
        Else
            ID.Text -= 1
        End If

        LoadDungeon()

    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        If ID.Text = 136 Then
            ID.Text = 97
        Else
            ID.Text += 1
        End If

        LoadDungeon()

    End Sub

    Sub LoadDungeon()
        Dim isoIO As New ISOTools
        Dim rleIO As New rleTools


        ' Both images are read at the same index ID, so the two file lists must line up. Only the
        ' first part in Form1.binFile holds the dungeon data used here.
        Form1.DeconstructFile(isoIO.getCDfile(Form1.UserPath.Text, files1(ID.Text).Sector, files1(ID.Text).Size).ToArray())
        CurFile = Form1.binFile(0)
        CurFileUnrle = rleIO.Unrle(CurFile.Bytes).ToArray()

        Form1.DeconstructFile(isoIO.getCDfile(Form1.EngISOPath.Text, files2(ID.Text).Sector, files2(ID.Text).Size).ToArray())
        EngFile = Form1.binFile(0)
        EngFileUnrle = rleIO.Unrle(EngFile.Bytes).ToArray()

        EngTitle.Text = readEngText(0)
        UserTitle.Text = readRusText(0)

        ' The Int32 at 0x58 is where the entry table starts. Each entry is a 2-byte stat followed
        ' by 30 bytes of text, so the stride is 32. For example, a start of 0x100 puts the stat at
        ' 0x100, the text at 0x102 and the next entry at 0x120.
        Dim Curbt As Integer = BitConverter.ToInt32(CurFileUnrle, &H58)

        DataGridView1.Rows.Clear()
        While Curbt < CurFileUnrle.Length
            Dim stat As Short = BitConverter.ToInt16(CurFileUnrle, Curbt)
            ' The reference file is read at the same offsets, which assumes both files share one
            ' layout.
            Dim statE As Short = BitConverter.ToInt16(EngFileUnrle, Curbt)
            Curbt += 2

            Dim engT As Object = readEngText(Curbt)
            Dim rusT As Object = readRusText(Curbt)

            DataGridView1.Rows.Add(New Object() {stat, rusT, engT, statE})


            Curbt += 30
            'I know that there is a startString 8, but lets skip this for while
            'Seems there is something after em.
        End While

    End Sub

    ''' <summary>
    ''' The reference text has no length header. It runs byte by byte until a 0x03 or 0x00.
    ''' </summary>
    Function readEngText(ByVal Curbt As Integer)
        Dim readString As String = ""
        While EngFileUnrle(Curbt) <> &H3 And EngFileUnrle(Curbt) <> &H0
            readString += Chr(EngFileUnrle(Curbt))
            Curbt += 1
        End While
        Return readString
    End Function
    Function readRusText(ByVal Curbt As Integer)
        Dim readString As String = ""

        ' A user string starts with a 2-byte header: bit 0x2000 flags a string and the low byte is
        ' its length. For example, bytes 05 20 give 0x2005, a length of 5. Without the flag the
        ' result is empty.
        If (BitConverter.ToInt16(CurFileUnrle, Curbt) And &H2000) = &H2000 Then
            Dim lenString As Integer = BitConverter.ToInt16(CurFileUnrle, Curbt) And &HFF
            Curbt += 2
            For Lc As Integer = 0 To lenString - 1
                readString += Chr(CurFileUnrle(Curbt)) : Curbt += 1
            Next
        End If

        Return readString
    End Function

    Private Sub UserTitle_TextChanged(sender As Object, e As EventArgs) Handles UserTitle.TextChanged
        ChrCount.Text = UserTitle.Text.Length
        ' The 14-character limit is only shown by colour and is not enforced here.
        If UserTitle.Text.Length > 14 Then
            ChrCount.ForeColor = Color.Red
        Else
            ChrCount.ForeColor = Color.DarkGreen
        End If
    End Sub

    Private Sub DataGridView1_CurrentCellChanged(sender As Object, e As EventArgs) Handles DataGridView1.CurrentCellChanged
        ' Under Mono a new row becomes the current one before its values are set.
        If IsNothing(DataGridView1.CurrentCell) OrElse IsNothing(DataGridView1.CurrentCell.Value) Then Exit Sub

        Dim strLen As Integer = DataGridView1.CurrentCell.Value.ToString.Length
        AreaCount.Text = strLen
        ' The 20-character warning is also colour only, while an entry slot holds 0x1E bytes.
        If strLen > 20 Then
            AreaCount.ForeColor = Color.Red
        Else
            AreaCount.ForeColor = Color.DarkGreen
        End If
    End Sub

    Private Sub SaveToISO_Click(sender As Object, e As EventArgs) Handles SaveToISO.Click
        Dim isoIO As New ISOTools
        Dim rleIO As New rleTools

        MakeSaveRussianString(UserTitle.Text, &H18, CStr(0))

        Dim Curbt As Integer = BitConverter.ToInt32(CurFileUnrle, &H58)
        For Each item In DataGridView1.Rows
            ' Only the low byte of the stat is stored, and the high byte is forced to zero. Rows
            ' are written in grid order at the same 32-byte stride LoadDungeon used.
            CurFileUnrle(Curbt) = item.Cells(0).Value
            CurFileUnrle(Curbt + 1) = &H0
            MakeSaveRussianString(Trim(item.Cells(1).Value), &H1E, CStr(Curbt + 2))

            Curbt += &H20
        Next


        ' The file is re-read to get the original packed part, which is passed to encodeRLEnew and
        ' used for the size before.
        Form1.DeconstructFile(isoIO.getCDfile(Form1.UserPath.Text, files1(ID.Text).Sector, files1(ID.Text).Size).ToArray())
        Dim flUnr As rleFile = Form1.binFile(0)

        Dim sizeB As Integer = flUnr.Bytes.Count

        Form1.binFile(0).Bytes = rleIO.encodeRLEnew(CurFileUnrle, flUnr).ToArray
        ' Zero trailing bytes after the new first part, while later parts keep their padding.
        Form1.binFile(0).BytesAfter = 0

        Dim sizeA As Integer = Form1.binFile(0).Bytes.Count

        Dim fullFileTxt As New List(Of Byte)

        For Each item In Form1.binFile
            fullFileTxt.AddRange(item.Bytes)
            For Lc As Integer = 1 To item.BytesAfter
                fullFileTxt.Add(0)
            Next
        Next

        ' Pads to a multiple of 0x800. For example, 0x1234 bytes leave 0x234, so 0x5CC zeros are
        ' added, giving 0x1800.
        If fullFileTxt.Count Mod &H800 > 0 Then
            For Lc As Integer = 1 To (&H800 - (fullFileTxt.Count Mod &H800))
                fullFileTxt.Add(0)
            Next
        End If

        ' An in-place write happens only when the result fits the file's original size.
        If fullFileTxt.Count <= files1(ID.Text).Size Then
            isoIO.saveCDfile(Form1.UserPath.Text, files1(ID.Text).Sector, fullFileTxt.Count, fullFileTxt.ToArray)
            MsgBox("Succesfully Saved!" +
                   vbCrLf + "Bofore: " + sizeB.ToString +
                   vbCrLf + "Afta: " + sizeA.ToString +
                   vbCrLf + (sizeA - sizeB).ToString + "b.")
        Else
            Dim ans As Integer = MsgBox("finalPack is Bigger than source :(" +
                                        vbCrLf + "Bofore: " + sizeB.ToString +
                                        vbCrLf + "Afta: " + sizeA.ToString +
                                        vbCrLf + (sizeA - sizeB).ToString + "b." +
                                        vbCrLf + "Do you wanna save it to file?", vbYesNo)
            If ans = MsgBoxResult.Yes Then
                If Form1.SaveFileDialog1.ShowDialog <> System.Windows.Forms.DialogResult.OK Then Exit Sub
                My.Computer.FileSystem.WriteAllBytes(Form1.SaveFileDialog1.FileName, fullFileTxt.ToArray, False)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Builds a length byte, 0x20, the characters, then zero fill, exactly maxBytes in all. For
    ''' example, "ABC" with 0x1E gives 2+3+25=30 bytes. Longer strings are cut at maxBytes. offs is
    ''' a string that is converted when added to Lc.
    ''' </summary>
    Sub MakeSaveRussianString(ByVal str As String, ByVal maxBytes As Integer, ByVal offs As String)

        Dim fullBuff As New List(Of Byte)
        fullBuff.Add(str.Length)
        fullBuff.Add(&H20)
        For Lc As Integer = 0 To str.Length - 1
            fullBuff.Add(Asc(str(Lc)))
        Next
        'Fill first
        For Lc As Integer = 0 To maxBytes - str.Length - 3
            fullBuff.Add(0)
        Next

        For Lc As Integer = 0 To maxBytes - 1
            CurFileUnrle(Lc + offs) = fullBuff(Lc)
        Next


    End Sub
End Class
