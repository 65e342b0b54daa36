''' <summary>Help > About and Help > User Guide.</summary>
Public Class HelpTests
    <Fact>
    Sub AboutShowsTitleAndVersionAndClosesWithOk()
        Ui.Run(Sub()
                   Dim f = Ui.Main()
                   Dim seen = Ui.Answer(Sub() Ui.Click(f.mnuHelpAbout))
                   ' Label texts are collected with a leading space, and the title is the main
                   ' window's caption.
                   Assert.Contains(" " & f.Text, seen)
                   Assert.Contains(" Version 2.81", seen)
                   ' Pressing OK hides the About window.
                   Assert.False(Global.Frame_Analysis.My.MyProject.Forms.frmAbout.Visible)
               End Sub)
    End Sub

    <Fact>
    Sub UserGuideIsWhereTheMenuLooksAndItsBulkUpdateExampleWorks()
        Ui.Run(Sub()
                   Dim f = Ui.Main()
                   ' Mono starts no document: a guide that is there is refused, one that is missing is not found.
                   Dim seen = Ui.Answer(Sub() Ui.Click(f.mnuUserGuide))
                   Assert.Contains("Error opening help file.: Access denied", seen)
                   Dim example = "n,QJL Y,-10,[Y Loc] = 5"
                   ' The working directory that Ui.Main set holds exactly one HTML guide in
                   ' "help", and its example is copied here verbatim.
                   Assert.Contains("<code>" & example & "</code>", IO.File.ReadAllText(IO.Directory.GetFiles("help", "*.html").Single()))
                   Ui.Click(f.Example1ToolStripMenuItem)
                   Ui.Answer(Sub() Ui.Click(f.mnuBulkUpdate), example)
                   Dim qjlY = Frame_Analysis.StruEngg.dtNodes.Rows.Cast(Of DataRow).Select(Function(r) CDbl(r("QJL Y")))
                   ' Only the two nodes at Y Loc 5 take QJL Y = −10.
                   Assert.Equal({0.0, -10.0, -10.0, 0.0}, qjlY)
               End Sub)
    End Sub
End Class
