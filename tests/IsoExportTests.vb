''' <summary>
''' Tests the export side of the main window: listing the entries of a pack opened from disk, and
''' writing a selected entry of the CD image to a file, either decoded or as stored. The last two
''' tests start from MainWithPack, so the standard pack is CD file 5 and the working folder is the
''' current directory.
''' </summary>
Public Class IsoExportTests
    <Fact>
    Public Sub SelectBinFileListsTheEntriesOfAPackOnDisk()
        Ui.Run(Sub()
                   Dim f = Ui.Main()
                   File.WriteAllBytes("F0042.bin", StandardPack())
                   Ui.Click(f.OPenBinBtn, Path.GetFullPath("F0042.bin"))
                   Assert.Equal("F0042", f.FilnamLabel.Text)
                   Assert.Equal(9, f.SelBinFiles.Items.Count)
                   ' Index 5 is the RLE2 image, which opens sector 2. Its size of 23 is the
                   ' 16-byte image header plus 7 packed bytes.
                   Assert.Equal("2:8 : IMAGE, x0y0w2h2 : RLE2, Sz: 23 unp:0 Gap: 0", f.SelBinFiles.Items(5))
               End Sub)
    End Sub

    <Fact>
    Public Sub ExportSelectedWritesTheEntryRawOrDecoded()
        Ui.Run(Sub()
                   Dim f = MainWithPack()
                   f.CreateBinDirCheck.Checked = False
                   f.SelBinFiles.SelectedIndex = 0
                   Ui.Click(f.ExportUnrleFile)
                   Assert.Equal("ABCABCABC", File.ReadAllText("0005_00_0_3_U"))
                   f.SelBinFiles.SelectedIndex = 1
                   Ui.Click(f.ExportUnrleFile)
                   Assert.Equal({10, 20, 30, 40, 50}, File.ReadAllBytes("0005_01_0_4_U"))
                   f.SelBinFiles.SelectedIndex = 5
                   Ui.Click(f.ExportUnrleFile)
                   Assert.Equal({1, 1, 1, 1, 2, 3, 4, 5}, File.ReadAllBytes("0005_05_2_8_U"))
                   f.ExportRaw.Checked = True
                   Ui.Click(f.ExportUnrleFile)
                   ' Sector 2 of the pack begins at 2 × 2048 = 4096. A raw export is the entry's
                   ' 23 stored bytes, header included.
                   Assert.Equal(StandardPack().Skip(4096).Take(23).ToArray, File.ReadAllBytes("0005_05_2_8_U_RAW"))
                   Assert.Equal("SAVED TO " & f.WorkDir.Text & "0005_05_2_8_U_RAW", f.Savedlbl.Text)
               End Sub)
    End Sub

    <Fact>
    Public Sub EKeyExportsIntoAFolderPerCdFile()
        Ui.Run(Sub()
                   Dim f = MainWithPack()
                   f.japRadio.Checked = True
                   ' The Japanese image needs its own disc and its own table read. Files exported
                   ' from it carry J where the user image gives U.
                   StandardDisc(f.JapISOPath.Text)
                   Ui.Click(f.ReadCDFileTable)
                   f.CDFileList.SelectedIndex = PackFile
                   f.SelBinFiles.SelectedIndex = 0
                   Ui.PressKey(f.SelBinFiles, Keys.E)
                   Assert.True(Directory.Exists("0005"))
                   Assert.Equal("ABCABCABC", File.ReadAllText(f.WorkDir.Text & "0005\0005_00_0_3_J"))
               End Sub)
    End Sub
End Class
