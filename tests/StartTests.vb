''' <summary>
''' Starts the program through its own Main and checks the window it opens: the form's type, its
''' title and the texts of its seven tabs in order. Main does not return while the form is open. A
''' 100 ms timer, ticking inside the message loop Main runs, reads the first open form and closes
''' it, and the assertions then check what it captured.
''' </summary>
Public Class StartTests
    <Fact>
    Public Sub ProgramStartOpensTheMainWindowWithItsTabs()
        Ui.Run(Sub()
                   Dim kind As Type = Nothing, title As String = Nothing, tabs As String() = Nothing
                   Dim tm As New Timer With {.Interval = 100}
                   AddHandler tm.Tick, Sub()
                                           ' Stopping first keeps the tick from firing again while
                                           ' the form closes.
                                           tm.Stop()
                                           Dim shown = Application.OpenForms(0)
                                           kind = shown.GetType
                                           title = shown.Text
                                           tabs = CType(shown, renbeRel.Form1).TabControl1.TabPages.Cast(Of TabPage).Select(Function(p) p.Text).ToArray
                                           shown.Close()
                                       End Sub
                   tm.Start()
                   renbeRel.My.MyApplication.Main(New String() {})
                   Assert.Equal(GetType(renbeRel.Form1), kind)
                   ' The expected title comes from a fresh Form1, so only its ending is pinned
                   ' here.
                   Assert.Equal(New renbeRel.Form1().Text, title)
                   Assert.EndsWith("Toolkit", title)
                   Assert.Equal({"ISO < > files", "RLE file decode / encode", "Font Conv/textView", "ScriptExport<>Import (+TEXT)",
                                 "Titles Editor", "CD File Manage / Sort", "PSP_Unpack"}, tabs)
               End Sub)
    End Sub
End Class
