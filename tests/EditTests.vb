Imports Frame_Analysis.StruEngg

''' <summary>Hand entry in the grids and the Edit menu.</summary>
Public Class EditTests
    ''' <summary>
    ''' Sets the cell's text through the grid's editing control, as typing does. BeginEdit(True)
    ''' selects the old content, so the new text replaces it, and EndEdit pushes the text to the
    ''' cell, where validation can reject it.
    ''' </summary>
    Private Sub Type(dgv As DataGridView, row As Integer, column As String, text As String, Optional leave As Boolean = True)
        dgv.CurrentCell = dgv.Rows(row).Cells(column)
        dgv.BeginEdit(True)
        dgv.EditingControl.Text = text
        dgv.EndEdit()
        ' With leave False the row stays current, so TypeNewRow can fill several cells of one new
        ' row before anything commits it. Otherwise row 0 moves to row 1 and any other row moves
        ' to row 0, so the current row always changes.
        If Not leave Then Return
        ' Leaving the row commits it to the table, as the user's next click does.
        dgv.CurrentCell = dgv.Rows(If(row = 0, 1, 0)).Cells(column)
        ' DoEvents lets the row-leave, validation and error events run before the caller reads the
        ' table.
        Application.DoEvents()
    End Sub

    <Fact>
    Sub EditingCellsUpdatesTheTableOrShowsDataError()
        Ui.Run(Sub()
                   Dim f = Ui.Main()
                   Ui.Click(f.Example1ToolStripMenuItem)
                   ' Loading an example leaves the save indicator green, the colour the file tests
                   ' also see right after a save.
                   Assert.Equal(Color.LimeGreen, f.pixSave.BackColor)
                   Type(f.dgvNodes, 3, "X Loc", "8")
                   Assert.Equal(8.0, dtNodes.Rows(3)("X Loc"))
                   ' The colour is read off the screen, so this also checks that the indicator was
                   ' repainted orange after the edit, not only that a property changed.
                   Assert.Equal(Color.Orange.ToArgb(), Ui.ScreenColor(f.pixSave).ToArgb())
                   ' Snapshot of the whole table, to prove that the two rejected entries below
                   ' change nothing.
                   Dim before = Ui.Table(dtNodes)
                   ' "abc" is no number for Y Loc, and the grid's data-error message is shown.
                   Assert.Contains("Possibly invalid data", Ui.Answer(Sub() Type(f.dgvNodes, 2, "Y Loc", "abc")))
                   ' Drops the rejected text still held in the cell, so the grid is back in step
                   ' with the table before the next entry.
                   f.dgvNodes.CancelEdit()
                   ' Node # 1 in row 2 is expected to clash with an existing node number, which
                   ' the table refuses.
                   Assert.Contains("Possibly invalid data", Ui.Answer(Sub() Type(f.dgvNodes, 2, "Node #", "1")))
                   f.dgvNodes.CancelEdit()
                   Application.DoEvents()
                   Assert.Equal(before, Ui.Table(dtNodes))
               End Sub)
    End Sub

    ''' <summary>Enters the grid's new row as a click does, types the cells, then moves to the first row.</summary>
    Private Sub TypeNewRow(dgv As DataGridView, ParamArray cells() As (Column As String, Text As String))
        ' Making the placeholder row current, as a click does, starts a new table row once a cell
        ' is typed.
        dgv.CurrentCell = dgv.Rows(dgv.NewRowIndex).Cells(cells(0).Column)
        ' The index is kept because typing into the placeholder makes the grid add a fresh
        ' placeholder below, so NewRowIndex moves on.
        Dim row = dgv.CurrentCell.RowIndex
        For Each c In cells
            Type(dgv, row, c.Column, c.Text, leave:=False)
        Next
        dgv.CurrentCell = dgv.Rows(0).Cells(0)
        Application.DoEvents()
    End Sub

    <Fact>
    Sub RowsTypedIntoTheNewRowAreNumberedGetDefaultsAndSolve()
        Ui.Run(Sub()
                   Dim f = Ui.Main()
                   Ui.Click(f.mnuFileNew)
                   ' A cantilever: node 2 at L = 2 carries P = -10 in Y; E·I = 1 by default.
                   TypeNewRow(f.dgvNodes, ("X Loc", "0"), ("Y Loc", "0"), ("DOF X", "0"), ("DOF Y", "0"), ("DOF Z", "0"))
                   TypeNewRow(f.dgvNodes, ("X Loc", "2"), ("Y Loc", "0"), ("QJL Y", "-10"))
                   TypeNewRow(f.dgvMembers, ("Start Node #", "1"), ("End Node #", "2"))
                   ' Columns run Node #, X, Y, DOF X to Z, QJL X to Z. Both Node # values were
                   ' assigned in order, and node 2's untyped DOFs came in as 1.
                   Assert.Equal("1,0,0,0,0,0,0,0,0;2,2,0,1,1,1,0,-10,0", Ui.Table(dtNodes))
                   Assert.Equal("1,1,2,1,1,1", Ui.Table(dtMembers))
                   ' Down on the last row enters the new row, and Up leaves it untyped: no row stays.
                   f.dgvNodes.CurrentCell = f.dgvNodes.Rows(1).Cells(0)
                   Ui.Key(f.dgvNodes, Keys.Down)
                   Assert.Equal(3, dtNodes.Rows.Count)
                   Ui.Key(f.dgvNodes, Keys.Up)
                   Assert.Equal(2, dtNodes.Rows.Count)
                   f.rdbFrame.PerformClick()
                   Ui.Click(f.mnuSolveFrame)
                   ' Result rows are indexed by DOF number, 3n−2, 3n−1 and 3n for node n's X, Y
                   ' and Z. Rows 5 and 6 are therefore node 2's Y deflection and rotation: −10·8/3
                   ' ≈ −26.667 and −10·4/2 = −20.
                   Assert.Equal(-10 * 2 ^ 3 / 3, dtOutput.Rows(5)("Displacement"), 9)
                   Assert.Equal(-10 * 2 ^ 2 / 2, dtOutput.Rows(6)("Displacement"), 9)
               End Sub)
    End Sub

    <Fact>
    Sub PasteAddsRowsAndF9CopiesTheCellAbove()
        Ui.Run(Sub()
                   Dim f = Ui.Main()
                   Ui.Click(f.Example1ToolStripMenuItem)
                   ' Two tab-separated lines, each ending in CRLF, are pasted below the example's
                   ' three members and become rows 4 and 5.
                   Ui.Paste(f.dgvMembers, Ui.Tabbed(4, 1, 3, 0.02, 1, 2) & vbCrLf & Ui.Tabbed(5, 2, 4, 0.03, 3, 4) & vbCrLf)
                   ' Skip(3) passes over the example's own members.
                   Assert.Equal({"4,1,3,0.02,1,2", "5,2,4,0.03,3,4"}, dtMembers.Rows.Cast(Of DataRow).Skip(3).Select(Function(r) String.Join(",", r.ItemArray)))
                   f.dgvMembers.CurrentCell = f.dgvMembers.Rows(4).Cells("A")
                   f.dgvNodes.CurrentCell = f.dgvNodes.Rows(2).Cells("QJL Z")
                   ' F9 is a menu shortcut, so pressing it with the node grid focused also fills
                   ' the member grid's current cell. Row 4's A takes the 0.02 above it, and node
                   ' row 2's QJL Z takes the −9 from the row above.
                   Ui.Key(f.dgvNodes, Keys.F9)
                   Assert.Equal(0.02, f.dgvMembers.Rows(4).Cells("A").Value)
                   Assert.Equal(-9.0, f.dgvNodes.Rows(2).Cells("QJL Z").Value)
               End Sub)
    End Sub

    <Fact>
    Sub AddUdlSplitsAFrameMemberAndIsRefusedForATruss()
        Ui.Run(Sub()
                   Dim f = Ui.Main()
                   Ui.Click(f.Example1ToolStripMenuItem)
                   ' The answer names member 3 and a load of −10.
                   Ui.Answer(Sub() Ui.Click(f.mnuAddUdl), "3,0,-10")
                   Dim members = dtMembers.Select("", "Member #")
                   ' Member 3 is gone and its pieces take numbers 4 to 13, ten pieces in all.
                   Assert.Equal(Enumerable.Range(4, 10).Prepend(2).Prepend(1), members.Select(Function(r) CInt(r("Member #"))))
                   ' Sorted by number, the pieces start at node 3 and then at each new node 5 to
                   ' 13 in turn, so they form one chain.
                   Assert.Equal({3, 5, 6, 7, 8, 9, 10, 11, 12, 13}, members.Skip(2).Select(Function(r) CInt(r("Start Node #"))))
                   Dim newNodes = dtNodes.Select("[Node #] > 4")
                   ' Ten pieces leave nine interior nodes. Each one carries w·L/9 = −10·√10/9 ≈
                   ' −3.514.
                   Assert.Equal(9, newNodes.Length)
                   ' Member 3 runs from (6,5) to (7,2): length √10.
                   Assert.All(newNodes, Sub(r) Assert.Equal(-10 * Math.Sqrt(10) / 9, r("QJL Y"), 9))
                   ' The last new node lies 9/10 of the way along the member: 6 + 0.9·1 = 6.9 and
                   ' 5 + 0.9·(−3) = 2.3. Rounding to 9 places absorbs floating-point error.
                   Assert.Equal({6.9, 2.3}, {newNodes(8)("X Loc"), newNodes(8)("Y Loc")}.Select(Function(v) Math.Round(CDbl(v), 9)))
                   Ui.Click(f.Example3TrussToolStripMenuItem)
                   Assert.Contains("UDL is valid for frame only.", Ui.Answer(Sub() Ui.Click(f.mnuAddUdl)))
                   ' The refused split leaves the truss's five members unchanged.
                   Assert.Equal(5, dtMembers.Rows.Count)
               End Sub)
    End Sub

    <Fact>
    Sub BulkUpdateSetsMatchingMembersAndRejectsOtherGrids()
        Ui.Run(Sub()
                   Dim f = Ui.Main()
                   Ui.Click(f.Example1ToolStripMenuItem)
                   ' The user guide's example: an empty filter selects every member.
                   Ui.Answer(Sub() Ui.Click(f.mnuBulkUpdate), "m,E,2e8,")
                   Assert.Equal({200000000.0, 200000000.0, 200000000.0}, dtMembers.Rows.Cast(Of DataRow).Select(Function(r) CDbl(r("E"))))
                   ' Only the options the program knows are accepted, and "x" is not one of them.
                   Assert.Contains("Invalid option.", Ui.Answer(Sub() Ui.Click(f.mnuBulkUpdate), "x,E,1,"))
                   ' An answer with fewer than four comma-separated fields ends in the bulk update
                   ' error.
                   Assert.Contains("Bulk update error!", Ui.Answer(Sub() Ui.Click(f.mnuBulkUpdate), "m,E"))
               End Sub)
    End Sub

    <Fact>
    Sub FrameWizardBuildsAPortalFrameThatSolves()
        Ui.Run(Sub()
                   Dim f = Ui.Main()
                   Ui.Answer(Sub() Ui.Click(f.mnuFrameWizard), "3,5,5,4")
                   ' The expected values imply five nodes per vertical line. Column members are
                   ' numbered by their lower node, so 5, 10 and 15 at the line tops are missing.
                   ' Beams take numbers from 20 on, and member 22 joins node 2 to node 7 on the
                   ' next line.
                   Assert.Equal(20, dtNodes.Rows.Count)
                   Dim members = dtMembers.Rows.Cast(Of DataRow).ToDictionary(Function(r) CInt(r("Member #")), Function(r) (CInt(r("Start Node #")), CInt(r("End Node #"))))
                   Assert.Equal(28, members.Count)
                   Assert.Equal(Enumerable.Range(1, 19).Except({5, 10, 15}), members.Keys.Where(Function(m) m < 20))
                   Assert.Equal((2, 7), members(22))
                   For Each dof In {"DOF X", "DOF Y", "DOF Z"}
                       ' Every node at Y = 0 gets all three DOFs fixed, one bulk update per
                       ' column.
                       Ui.Answer(Sub() Ui.Click(f.mnuBulkUpdate), "n," & dof & ",0,[Y Loc] = 0")
                   Next
                   Ui.Answer(Sub() Ui.Click(f.mnuBulkUpdate), "n,QJL X,10,[Node #] = 5")
                   ' The wizard keeps the Type box as it was.
                   f.rdbFrame.PerformClick()
                   Assert.Equal("", Ui.Answer(Sub() Ui.Click(f.mnuSolveFrame)))
                   ' The X reactions at the base nodes 1, 6, 11 and 16 (DOF 3n−2) sum to −10,
                   ' balancing the +10 load at node 5.
                   Assert.Equal(-10, {1, 6, 11, 16}.Sum(Function(n) Ui.Force(3 * n - 2)), 6)
                   ' DOF 13 = 3·5−2 is node 5's X, which moves in the load's direction.
                   Assert.True(dtOutput.Rows(13)("Displacement") > 0)
               End Sub)
    End Sub

    <Fact>
    Sub AutoSizeAndFontPresetsChangeTheGrids()
        Ui.Run(Sub()
                   Dim f = Ui.Main()
                   Ui.Click(f.mnuAutosize)
                   Assert.All({f.dgvNodes, f.dgvMembers, f.dgvOutput}, Sub(g) Assert.Equal(DataGridViewAutoSizeColumnsMode.DisplayedCells, g.AutoSizeColumnsMode))
                   Ui.Click(f.LargerToolStripMenuItem)
                   ' The larger preset sets an 11-point font on all three grids and on the
                   ' description box.
                   Assert.All({f.dgvNodes, f.dgvMembers, f.dgvOutput}, Sub(g) Assert.Equal(New Font("Courier New", 11), g.DefaultCellStyle.Font))
                   Assert.Equal(New Font("Courier New", 11), f.txtDesc.Font)
                   Ui.Click(f.DefaultToolStripMenuItem)
                   ' The default preset restores the 9-point column header font.
                   Assert.Equal(New Font("Microsoft Sans Serif", 9), f.dgvMembers.ColumnHeadersDefaultCellStyle.Font)
               End Sub)
    End Sub
End Class
