Imports Frame_Analysis.StruEngg

''' <summary>Help > Populate sample data, and every other path that refills the grids.</summary>
Public Class GridTests
    <Fact>
    Sub GridsShowExactlyTheTableRowsAfterEachRefill()
        Ui.Run(Sub()
                   Dim f = Ui.Main()
                   ' Each tuple holds a menu item and the node and member counts it loads. Truss
                   ' follows the larger Example 2, so stale grid rows would show up.
                   For Each example In {(f.Example3TrussToolStripMenuItem, 4, 5), (f.Example1ToolStripMenuItem, 4, 3), (f.Example2ToolStripMenuItem, 9, 10), (f.Example3TrussToolStripMenuItem, 4, 5)}
                       Ui.Click(example.Item1)
                       Assert.Equal({example.Item2, example.Item3}, {dtNodes.Rows.Count, dtMembers.Rows.Count})
                       AssertGridsFollowTables(f)
                   Next
                   Ui.Click(f.mnuFileNew)
                   AssertGridsFollowTables(f)
                   Ui.Answer(Sub() Ui.Click(f.mnuFrameWizard), "2,2,4,3")
                   AssertGridsFollowTables(f)
                   Ui.Click(f.Example1ToolStripMenuItem)
                   Ui.Answer(Sub() Ui.Click(f.mnuAddUdl), "3,0,-10")
                   AssertGridsFollowTables(f)
                   Ui.Click(f.mnuFileNew)
                   Ui.Paste(f.dgvNodes, Ui.Tabbed(1, 0, 0, 0, 0, 0, 0, 0, 0))
                   AssertGridsFollowTables(f)
                   Ui.Click(f.Example3TrussToolStripMenuItem)
                   Ui.Click(f.mnuSolveFrame)
                   ' After all the refills the solve still gives the truss result that SolveTests
                   ' checks.
                   Assert.Equal(2.125, Ui.Force(6), 3)
               End Sub)
    End Sub

    ''' <summary>
    ''' DoEvents lets the bindings catch up. Each grid must hold the view's rows plus its new-row
    ''' placeholder, with the first column matching row for row, so both order and content are
    ''' compared.
    ''' </summary>
    Private Sub AssertGridsFollowTables(f As Frame_Analysis.frmMain)
        Application.DoEvents()
        For Each grid In {(f.dgvNodes, dtNodes), (f.dgvMembers, dtMembers)}
            Dim rows = grid.Item2.DefaultView
            Assert.Equal(rows.Count + 1, grid.Item1.Rows.Count)
            Assert.True(grid.Item1.Rows(rows.Count).IsNewRow)
            For i = 0 To rows.Count - 1
                Assert.Equal(rows(i)(0), grid.Item1.Rows(i).Cells(0).Value)
            Next
        Next
    End Sub
End Class
