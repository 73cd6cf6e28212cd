''' <summary>
''' Tests the titles editor and the CD file manager on disc images set up by StandardDisc. The
''' titles tests place a titles area in CD file 1126 and click ReadCDFileTable before TitlesLoad.
''' They then edit TGrid and save to the image or to a text file, reading the bytes back to check
''' them. The sort tests reorder the file table and check the new sectors through Disc.Table.
''' </summary>
Public Class TitlesSortTests
    ''' <summary>The titles area of CD file 1126: row 0 with every kind of code, a separator, then plain rows.</summary>
    Private Shared Function TitlesFile() As Byte()
        ' An uppercase letter is stored as its place in the alphabet, a lowercase letter as that
        ' place plus 26, and &H80 ends a row. So k = 2 gives 3, 29, &H80, shown as "Cc". Rows 2 to
        ' 171 make 170 plain rows, or 172 with row 0 and the separator.
        Dim file(20479) As Byte
        Dim titles As New List(Of Byte) From {1, &H1C, &H81, 3, &H1E, &H85, 60, &H80, 59}
        For k = 2 To 171
            titles.AddRange({CByte(k Mod 26 + 1), CByte(k Mod 26 + 27), &H80})
        Next
        titles.CopyTo(file, &H35EC)
        Return file
    End Function

    Private Shared Function Grid(f As renbeRel.Form1) As String()
        Return f.TGrid.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(0).Value)).ToArray
    End Function

    <Fact>
    Public Sub TitlesLoadSaveAndLoadAgain()
        Ui.Run(Sub()
                   Dim f = Ui.Main()
                   Dim d = StandardDisc(f.UserPath.Text)
                   d.Put(1126, TitlesFile())
                   Ui.Click(f.ReadCDFileTable)
                   f.TabControl1.SelectedTab = f.TabPage4
                   Ui.Click(f.TitlesLoad)
                   Dim rows = Grid(f)
                   Assert.Equal(172, rows.Length)
                   Assert.Equal({"Ab Cd[C=5][B=60]", "------", "Cc", "Dd"}, rows.Take(4))
                   Ui.Click(f.SaveTitles)
                   Dim saved = d.ReadFile(1126)
                   Assert.Equal(TitlesFile().Skip(&H35EC).Take(2000), saved.Skip(&H35EC).Take(2000))
                   ' The offset table: 2-byte offsets from &H3350, 4 bytes apart, the separator has none.
                   Assert.Equal({&H9C, 2, &HA5, 2, &HA8, 2}, {saved(&H335C), saved(&H335D), saved(&H3360), saved(&H3361), saved(&H3364), saved(&H3365)}.Select(Function(b) CInt(b)).ToArray)
                   f.TGrid.Rows(2).Cells(0).Value = "New Title"
                   Ui.Click(f.SaveTitles)
                   Ui.Click(f.TitlesLoad)
                   ' Only row 2 changes after the save and reload; the first 171 rows are
                   ' compared.
                   Assert.Equal(rows.Take(2).Concat({"New Title"}).Concat(rows.Skip(3)).Take(171), Grid(f).Take(171))
                   ' Too long for the area: nothing is written.
                   saved = d.ReadFile(1126)
                   f.TGrid.Rows(2).Cells(0).Value = New String("a"c, 2000)
                   ' 2000 letters cannot fit, so the save reports the shortage and the image keeps
                   ' the bytes read just before.
                   Assert.StartsWith("Error. Not enought bytes = ", Ui.Click(f.SaveTitles, "OK").Single)
                   Assert.Equal(saved, d.ReadFile(1126))
               End Sub)
    End Sub

    <Fact>
    Public Sub TitlesSaveToFileAndLoadFromFile()
        Ui.Run(Sub()
                   Dim f = Ui.Main()
                   StandardDisc(f.UserPath.Text).Put(1126, TitlesFile())
                   Ui.Click(f.ReadCDFileTable)
                   f.TabControl1.SelectedTab = f.TabPage4
                   Ui.Click(f.TitlesLoad)
                   Dim rows = Grid(f)
                   ' SaveTit writes every grid row, each followed by a CrLf, to
                   ' 1126_TITLES\Titles.txt under the export folder.
                   Ui.Click(f.SaveTit)
                   Dim saved = ExportDir(f) & "1126_TITLES\Titles.txt"
                   Assert.Equal(String.Join(vbCrLf, rows) & vbCrLf, File.ReadAllText(saved))
                   File.WriteAllText(saved, "One" & vbCrLf & "Two")
                   Ui.Click(f.LoadTitles)
                   ' After two lines are loaded, the third grid row is empty.
                   Assert.Equal({"One", "Two", Nothing}, Grid(f).Take(3))
                   ' SaveTit refuses to write from this grid, so the file keeps its two lines.
                   Assert.Equal({"Error reading tgable! Pleasem, resave!"}, Ui.Click(f.SaveTit, "OK").ToArray)
                   Assert.Equal("One" & vbCrLf & "Two", File.ReadAllText(saved))
                   ' Written into the image, the rows left empty are empty titles.
                   Ui.Click(f.SaveTitles)
                   Dim titles = Disc.Read(f.UserPath.Text, Disc.Table(f.UserPath.Text)(1126).Item1, 20480).Skip(&H35EC).Take(9)
                   ' "One" is 15, 14 + 26 = 40, 5 + 26 = 31 and &H80; "Two" is 20, 49, 41 and
                   ' &H80; the next empty row is a lone &H80.
                   Assert.Equal({15, 40, 31, &H80, 20, 49, 41, &H80, &H80}, titles.Select(Function(b) CInt(b)).ToArray)
               End Sub)
    End Sub

    ''' <summary>
    ''' CDLoadSortedFiles fills CDGrid with one row per file, 1144 in all, in sector order, without
    ''' an earlier ReadCDFileTable click.
    ''' </summary>
    <Fact>
    Public Sub LoadSortedFilesReadsTheTableFirstAndListsFilesBySector()
        Ui.Run(Sub()
                   Dim f = Ui.Main()
                   Dim d = StandardDisc(f.UserPath.Text)
                   d.Put(150, New Byte(5000 - 1) {}, 50)
                   d.Put(7, New Byte(5000 - 1) {}, 60)
                   f.TabControl1.SelectedTab = f.TabPage5
                   Ui.Click(f.CDLoadSortedFiles)
                   Assert.Equal(1144, f.CDGrid.Rows.Count)
                   Dim row = Function(i As Integer) f.CDGrid.Rows(i).Cells.Cast(Of DataGridViewCell).Select(Function(c) CStr(c.Value)).ToArray
                   ' 5000 bytes in 2352-byte sectors (file 150) and in 2048-byte ones (file 7).
                   Assert.Equal({"0150", "50", "4704 + 296b", "3", "52", "7"}, row(0))
                   Assert.Equal(Color.DarkRed, f.CDGrid.Rows(0).Cells(0).Style.BackColor)
                   Assert.Equal({"0007", "60", "4096 + 904b", "3", "62", "937"}, row(1))
                   Assert.Equal(Color.DarkGreen, f.CDGrid.Rows(1).Cells(5).Style.BackColor)
                   Assert.Equal({"0000", "1000", "2048b", "1", "1000", "63"}, row(2))
               End Sub)
    End Sub

    ''' <summary>
    ''' SortCDFiles moves the files of the chosen range so that each starts right after the last,
    ''' beginning at &amp;H718D. Files outside the range keep their sectors, as file 142 at 1000 +
    ''' 64 × 142 shows.
    ''' </summary>
    <Fact>
    Public Sub SortWritesTheFilesOneAfterAnother()
        Ui.Run(Sub()
                   Dim f = MainWithPack()
                   f.TabControl1.SelectedTab = f.TabPage5
                   Assert.Equal({"Files Sorted"}, Ui.Click(f.SortCDFiles, "OK").ToArray)
                   Dim table = Disc.Table(f.UserPath.Text)
                   Assert.Equal(Tuple.Create(&H718D, 2048), table(1))
                   Assert.Equal(Tuple.Create(&H718D + 4, 6144), table(5))
                   Assert.Equal(Tuple.Create(&H718D + 3 + 3 + 136, 2048), table(141))
                   Assert.Equal(StandardPack(), Disc.Read(f.UserPath.Text, &H718D + 4, 6144))
                   Assert.Equal(1000 + 64 * 142, table(142).Item1)
                   ' 0161-1143, with five sectors left after file 577.
                   f.RadioSort2.Checked = True
                   Ui.Click(f.SortCDFiles, "OK")
                   table = Disc.Table(f.UserPath.Text)
                   Assert.Equal(&H316FE, table(161).Item1)
                   ' Files 161 to 577 are 577 − 161 + 1 = 417 sectors at one sector each. With the
                   ' five free sectors, file 578 lands at &H316FE + 422.
                   Assert.Equal(&H316FE + 577 - 161 + 1 + 5, table(578).Item1)
               End Sub)
    End Sub

    <Fact>
    Public Sub SortStopsAtTheEndOfItsAreaAndKeepsWhatMoved()
        Ui.Run(Sub()
                   Dim f = Ui.Main()
                   Dim d = StandardDisc(f.UserPath.Text)
                   ' File 100 grows to 47100 sectors, more than the sort's area can hold.
                   d.Sizes(100) = 47100 * 2048
                   d.WriteTable()
                   Ui.Click(f.ReadCDFileTable)
                   f.TabControl1.SelectedTab = f.TabPage5
                   ' The overload is reported at file 100, and the sort still ends with its usual
                   ' message.
                   Assert.Equal({"!!!OVERLOAD at file 100", "Files Sorted"}, Ui.Click(f.SortCDFiles, "OK", "OK").ToArray)
                   Dim table = Disc.Table(f.UserPath.Text)
                   Assert.Equal(&H718D + 100, table(99).Item1)
                   ' File 99 keeps its new place, while file 100 stays where it was before the
                   ' sort.
                   Assert.Equal(1000 + 64 * 100, table(100).Item1)
               End Sub)
    End Sub
End Class
