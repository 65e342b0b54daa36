''' <summary>
''' Checks the main window right after its Load. The node, member and result grids must show their
''' column headers in order, and the status text captured at first show must describe the program
''' and mark the model [Untitled].
''' </summary>
Public Class StartTests
    <Fact>
    Sub MainWindowLoadSetsUpTheGrids()
        Ui.Run(Sub()
                   Dim f = Ui.Main()
                   Assert.Equal({"Node #", "X Loc", "Y Loc", "DOF X", "DOF Y", "DOF Z", "QJL X", "QJL Y", "QJL Z"}, Headers(f.dgvNodes))
                   Assert.Equal({"Member #", "Start Node #", "End Node #", "A", "E", "I"}, Headers(f.dgvMembers))
                   Assert.Equal({"DOF#", "Displacement", "Force/Moment"}, Headers(f.dgvOutput))
                   Assert.Matches("^\w+ is simple software to analyze 2D frames and trusses \[Untitled\]$", Ui.StatusAtStart)
               End Sub)
    End Sub

    Private Function Headers(dgv As DataGridView) As String()
        Return dgv.Columns.Cast(Of DataGridViewColumn).Select(Function(c) c.HeaderText).ToArray()
    End Function
End Class
