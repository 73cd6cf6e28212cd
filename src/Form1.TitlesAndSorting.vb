' Gives the main form the handlers that edit one game file's title table and that list and repack
' files inside a CD image. The title handlers share the grid TGrid: one pair moves its rows to and
' from a text file, and another encodes the rows back into file 1126. The CD handlers work on the
' shared array files1. Its Sector values are read for the sector listing, and they are rewritten
' when files are packed into fixed sector ranges, after which the file table is updated to match.
Imports System.IO

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    'Является обязательной для конструктора форм Windows Forms

    Private Sub SaveTitles_Click(sender As Object, e As EventArgs) Handles SaveTitles.Click
        Dim ISOTools As New ISOTools
        Dim ms = ISOTools.getCDfile(UserPath.Text, files1(1126).Sector, files1(1126).Size)
        Dim ST As New ScriptTools
        '1. Get Text Offsets
        Dim textStart = &H35EC
        Dim textEnd = &H3F8D
        Dim offsetlist As New List(Of Integer)
        Dim bytelist As New List(Of Byte)
        For Each row In TGrid.Rows
            If row.Cells(0).Value = "------" Then
                bytelist.Add(&H3B)
            Else
                ' Stored offsets are counted from &H3350. The first title sits at bytelist index 0
                ' and gets &H29C, which equals textStart &H35EC minus &H3350. Separator rows add a
                ' &H3B byte but get no offset entry.
                offsetlist.Add(bytelist.Count + &H29C)
                ' An empty cell (Nothing) is an empty title.
                Dim Line As String = row.Cells(0).Value
                For i = 0 To Len(Line) - 1
                    If Line(i) = "[" Then
                        Dim X As String() = Split(ST.getFromSkobki(Line, i), "=")

                        If X(0) = "B" Then bytelist.Add(Convert.ToByte(X(1)))
                        If X(0) = "C" Then bytelist.Add(Convert.ToByte(X(1) + &H80))

                        ' This cancels the loop's own increment, so reading resumes at whatever
                        ' position i holds after getFromSkobki. A tag such as [C=5] yields the
                        ' byte 5 + &H80 = &H85.
                        i = i - 1
                        Continue For
                    End If
                    If Line(i) = " " Then bytelist.Add(&H81)
                    ' Lowercase letters map to &H1B..&H34 ('a' &H61 becomes &H1B), and uppercase
                    ' letters map to &H01..&H1A. Any character that is not a letter, space or tag
                    ' adds no byte.
                    If Asc(Line(i)) >= &H61 And Asc(Line(i)) <= &H7A Then bytelist.Add(Asc(Line(i)) - &H46)
                    If Asc(Line(i)) >= &H41 And Asc(Line(i)) <= &H5A Then bytelist.Add(Asc(Line(i)) - &H40)
                Next
                bytelist.Add(&H80)
            End If
        Next
        ' The text area holds &H3F8D - &H35EC = 2465 bytes. The message shows the negative
        ' shortfall, and nothing is written.
        If textEnd - textStart - bytelist.Count < 0 Then
            MsgBox("Error. Not enought bytes = " & textEnd - textStart - bytelist.Count)
            Exit Sub
        End If
        For i = 0 To bytelist.Count - 1
            ms(i + textStart) = bytelist(i)
        Next
        ' Writes 164 entries, 4 bytes apart, keeping only the two low bytes of each offset. There
        ' must therefore be at least 164 non-separator rows, or offsetlist(i) throws.
        For i = 0 To &HA3
            ms(&H335C + i * 4) = BitConverter.GetBytes(offsetlist(i))(0)
            ms(&H335D + i * 4) = BitConverter.GetBytes(offsetlist(i))(1)
        Next

        ISOTools.saveCDfile(UserPath.Text, files1(1126).Sector, files1(1126).Size, ms.Toarray)

    End Sub

    Private Sub LoadTitles_Click(sender As Object, e As EventArgs) Handles LoadTitles.Click
        Dim PathTitle = "D:\Games\PSX\Persona.2.Innocent.Sin\Export\1126_TITLES\Titles.txt"

        Dim PathTitleTXT As String = My.Computer.FileSystem.ReadAllText(PathTitle)
        Dim X As String() = Split(PathTitleTXT, vbNewLine)

        ' Extra lines are dropped, and missing ones become Nothing. The trailing newline written
        ' by SaveTit gives one empty last element, which this removes when the counts match.
        ReDim Preserve X(TGrid.Rows.Count - 1)
        For Each row In TGrid.Rows
            row.Cells(0).Value = X(TGrid.Rows.IndexOf(row))
        Next
    End Sub

    Private Sub SaveTit_Click(sender As Object, e As EventArgs) Handles SaveTit.Click
        Dim PathTitle = "D:\Games\PSX\Persona.2.Innocent.Sin\Export\1126_TITLES\Titles.txt"
        Dim strin As String = ""
        For Each row In TGrid.Rows
            ' The check runs before anything is written, so a Nothing cell leaves the existing
            ' file untouched.
            If IsNothing(row.Cells(0).Value) Then
                MsgBox("Error reading tgable! Pleasem, resave!")
                Exit Sub
            End If
            strin = strin & row.Cells(0).Value.ToString & vbNewLine
        Next
        My.Computer.FileSystem.WriteAllText(PathTitle, strin, False)
    End Sub


    Private Sub CDLoadSortedFiles_Click(sender As Object, e As EventArgs) Handles CDLoadSortedFiles.Click
        CDGrid.Rows.Clear()
        Dim files2 As New List(Of fileInfo)
        Dim datasize As Integer = &H800
        ' The handler itself: PerformClick does nothing for a button on a tab that is not shown.
        If IsNothing(files1) Then ReadCDFileTable_Click(ReadCDFileTable, EventArgs.Empty)
        For Each f As fileInfo In files1
            files2.Add(f)
        Next
        files2.Sort(Function(x, y) x.Sector.CompareTo(y.Sector))
        For Each f As fileInfo In files2
            ' And binds tighter than Or, so this means IDs 142–160, or ID 0. These use &H930-byte
            ' raw sectors and are painted red.
            If f.FileID >= 142 And f.FileID <= 160 Or f.FileID = 0 Then
                datasize = &H930
            Else
                datasize = &H800
            End If
            ' For a size of 5000 with 2048-byte sectors: 2 full sectors with 904 left over gives
            ' sz = 3. The row then shows fsz = 3*2048 - 2048 = 4096 with " + 904". A file that
            ' fits in one sector shows its plain size.
            Dim sz As Integer = f.Size \ datasize
            Dim byteplus As String = ""
            If (f.Size) Mod (datasize) > 0 Then
                sz = sz + 1
                If sz > 1 Then byteplus = " + " & CStr((f.Size) Mod (datasize))
            End If
            Dim rowcount As Integer = CDGrid.Rows.Count
            Dim sec As Integer = 0
            ' Because the grid is cleared first and one row is added per file, rowcount is f's
            ' index in files2. The next file's start minus this file's end gives the free sectors
            ' after it, and a positive gap is painted green.
            If rowcount < 1143 Then sec = files2(rowcount + 1).Sector - f.Sector - sz
            Dim fsz As Integer = f.Size
            If sz > 1 Then
                fsz = sz * datasize
                If byteplus <> "" Then fsz = fsz - datasize
            End If
            CDGrid.Rows.Add(f.FileID.ToString("D4"), f.Sector, CStr(fsz) + byteplus + "b", sz, f.Sector + sz - 1, sec)
            If sec > 0 Then CDGrid.Rows.Item(rowcount).Cells(5).Style.BackColor = Drawing.Color.DarkGreen
            If datasize > &H800 Then
                For Each z In CDGrid.Rows.Item(rowcount).Cells
                    z.Style.BackColor = Drawing.Color.DarkRed
                Next
            End If

        Next
    End Sub

    Private Sub SortCDFiles_Click(sender As Object, e As EventArgs) Handles SortCDFiles.Click
        Dim st As Integer = 0
        Dim en As Integer = 0
        Dim cd As New ISOTools
        If RadioSort1.Checked Then
            st = 1
            en = 141
        End If


        If RadioSort2.Checked Then
            st = 161
            en = 1143
        End If
        ' Every file in the range is read before any write, so placing a file at its new sector
        ' cannot overwrite one that has not been read yet.
        For i = st To en
            files1(i).Data = cd.getCDfile(UserPath.Text, files1(i).Sector, files1(i).Size)
        Next
        Dim sec As Integer
        Dim esec As Integer
        sec = &H718D
        esec = &H129D4
        If RadioSort2.Checked Then
            sec = &H316FE
            esec = &H43DF0
        End If
        Dim path As String = UserPath.Text
        For i = st To en
            Debug.WriteLine("Working On......" & i.ToString("D4"))
            ' The sector count is 2048-byte sectors, rounded up.
            Dim ssz As Integer = files1(i).Data.Count \ 2048
            If files1(i).Data.Count Mod 2048 > 0 Then ssz = ssz + 1
            ' On overflow the loop stops, but files already moved still have their new sectors
            ' saved to the table below.
            If sec + ssz > esec Then
                MsgBox("!!!OVERLOAD at file " & i)
                Exit For
            End If
            cd.saveCDfile(path, sec, files1(i).Data.Count, files1(i).Data.ToArray())
            files1(i).Sector = sec
            ' After file 577, five extra sectors are left free.
            If i = 577 Then sec = sec + 5
            sec = sec + ssz
        Next
        cd.UpdateFileListTable(path, files1)
        MsgBox("Files Sorted")
    End Sub
    Private Sub conv3D_Click(sender As Object, e As EventArgs) Handles conv3D.Click
        Dim ven As New convEventToObj
        ven.Show()
    End Sub

    'Форма переопределяет dispose для очистки списка компонентов.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Finally makes the base disposal run even if disposing components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
