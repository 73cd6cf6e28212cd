Public Class WindowTests
    ''' <summary>The program's hard-coded export folder: Working DIR's default less its last folder.</summary>
    Private Shared Function ExportDir(f As renbeRel.Form1) As String
        Return f.WorkDir.Text.Replace("UnRLE\", "")
    End Function

    Private Shared Function Open(Of T As Form)(button As Button) As T
        Ui.Click(button)
        Return Application.OpenForms.OfType(Of T).Single
    End Function

    <Fact>
    Public Sub ScriptViewerDrawsTheWindowsOfEachTranslatedScript()
        Ui.Run(Sub()
                   Dim f = Ui.Main()
                   ' The viewer's 12x12 font: glyph H has the first pixel of its first row.
                   Dim font(1152 + 18 * 256) As Byte
                   font(1152 + 18 * &H48) = 1
                   File.WriteAllBytes(ExportDir(f) & "0059_00_0_0_U", font)
                   Dim folder = f.WorkDir.Text & "0181_ALL_SCENERY\Processing"
                   Directory.CreateDirectory(folder)
                   Dim first = New Byte() {&H1D, &H12, 11, 0, &H48, 0}.Concat(EndOfDialog).ToArray
                   Dim second = Packed("Hello").Concat({6, &H11, 2, &H11}).Concat(Packed("Bye")).Concat(EndOfDialog).ToArray
                   File.WriteAllBytes(folder & "/a1.TRNSL", Resource(first.Concat(second).ToArray, 0, first.Length))
                   File.WriteAllBytes(folder & "/b2.TRNSL", Resource(Packed("Other").Concat(EndOfDialog).ToArray, 0))
                   f.TabControl1.SelectedTab = f.TabPage6
                   Dim v = Open(Of renbeRel.ScriptCheck)(f.ScriptView)
                   Assert.Equal("f:  1 / 2", v.CurFileText.Text)
                   ' "GO" to the file whose name holds the id.
                   v.IDsrch.Text = "a1"
                   Ui.Click(v.srch)
                   Assert.EndsWith("a1.TRNSL", v.CurFileName.Text)
                   Assert.Equal("w:  1 / 2", v.CurrentDial.Text)
                   ' Yellow glyph, its shadow one pixel right and down, 3 screen pixels a pixel.
                   Dim surface = CType(v.PictureBox1.Image, Bitmap)
                   Assert.Equal(Color.FromArgb(230, 230, 74).ToArgb, surface.GetPixel(12, 12).ToArgb)
                   Assert.Equal(Color.FromArgb(49, 49, 24).ToArgb, surface.GetPixel(16, 16).ToArgb)
                   ' The second window continues on a second page.
                   Ui.Click(v.NxDial)
                   Assert.Equal({"w:  2 / 2", "Hello"}, {v.CurrentDial.Text, v.DemoText.Text})
                   Ui.PressKey(v, Keys.Add)
                   Assert.Equal({"w:  2 / 2", "Bye"}, {v.CurrentDial.Text, v.DemoText.Text})
                   ' After the last window of a file, the next file (or the first window again on the last).
                   Dim a = v.CurFileText.Text
                   Ui.Click(v.NxDial)
                   Assert.Equal("w:  1 / " & If(a = "f:  1 / 2", "1", "2"), v.CurrentDial.Text)
                   Ui.Click(v.prevDial)
                   Ui.Click(v.NxFile)
                   Ui.Click(v.NxFile)
                   Assert.Equal(a, v.CurFileText.Text)
                   Ui.Click(v.PrevFile)
                   Assert.NotEqual(a, v.CurFileText.Text)
                   v.IDsrch.Text = "zz"
                   Assert.Equal({"File not found :("}, Ui.Click(v.srch, "OK").ToArray)
                   Directory.CreateDirectory("empty")
                   v.Dir.Text = "empty"
                   Assert.Equal({"No TRNSL files in init directory!"}, Ui.Click(v.FilesLoad, "OK").ToArray)
               End Sub)
    End Sub

    <Fact>
    Public Sub ScriptViewerOpensTheScriptInTheEditor()
        Ui.Run(Sub()
                   Dim f = Ui.Main()
                   File.WriteAllBytes(ExportDir(f) & "0059_00_0_0_U", New Byte(1152 + 18 * 256) {})
                   Dim folder = f.WorkDir.Text & "0181_ALL_SCENERY\Processing"
                   Directory.CreateDirectory(folder)
                   File.WriteAllBytes(folder & "/a1.TRNSL", Resource(Packed("Hello").Concat(EndOfDialog).ToArray, 0))
                   ' The editor's stand-in, where the program looks for the editor.
                   Dim editor = "C:\Program Files (x86)\Notepad++\Notepad++.exe"
                   File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "editor.sh"), editor)
                   Process.Start("chmod", "+x """ & editor & """").WaitForExit()
                   f.TabControl1.SelectedTab = f.TabPage6
                   Dim v = Open(Of renbeRel.ScriptCheck)(f.ScriptView)
                   Ui.Click(v.Editor)
                   Dim waited = 0
                   Do Until File.Exists("editor-opened.txt") OrElse waited > 100
                       Threading.Thread.Sleep(50)
                       waited += 1
                   Loop
                   Threading.Thread.Sleep(100)
                   Assert.Equal(folder & "/a1" & vbLf, File.ReadAllText("editor-opened.txt"))
               End Sub)
    End Sub
End Class
