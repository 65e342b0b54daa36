Public Class StartTests
    <Fact>
    Sub MainWindowLoadSetsUpTheGrids()
        Ui.Run(Sub()
                   Dim f = Ui.Main()
                   Assert.Equal({"Node #", "X Loc", "Y Loc", "DOF X", "DOF Y", "DOF Z", "QJL X", "QJL Y", "QJL Z"}, Headers(f.dgvNodes))
                   Assert.Equal({"Member #", "Start Node #", "End Node #", "A", "E", "I"}, Headers(f.dgvMembers))
                   Assert.Equal({"DOF#", "Displacement", "Force/Moment"}, Headers(f.dgvOutput))
                   Assert.Equal("[Untitled]", f.ToolStripStatusLabel2.Text)
                   Assert.StartsWith("PlenFrem is simple software", f.ToolStripStatusLabel1.Text)
               End Sub)
    End Sub

    Private Function Headers(dgv As DataGridView) As String()
        Return dgv.Columns.Cast(Of DataGridViewColumn).Select(Function(c) c.HeaderText).ToArray()
    End Function
End Class
