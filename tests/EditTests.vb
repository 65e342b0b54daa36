Imports Frame_Analysis.StruEngg

''' <summary>Hand entry in the grids and the Edit menu.</summary>
Public Class EditTests
    Private Sub Type(dgv As DataGridView, row As Integer, column As String, text As String)
        dgv.CurrentCell = dgv.Rows(row).Cells(column)
        dgv.BeginEdit(True)
        dgv.EditingControl.Text = text
        dgv.EndEdit()
        ' Leaving the row commits it to the table, as the user's next click does.
        dgv.CurrentCell = dgv.Rows(If(row = 0, 1, 0)).Cells(column)
        Application.DoEvents()
    End Sub

    <Fact>
    Sub EditingCellsUpdatesTheTableOrShowsDataError()
        Ui.Run(Sub()
                   Dim f = Ui.Main()
                   Ui.Click(f.Example1ToolStripMenuItem)
                   Assert.Equal(Color.LimeGreen, f.pixSave.BackColor)
                   Type(f.dgvNodes, 3, "X Loc", "8")
                   Assert.Equal(8.0, dtNodes.Rows(3)("X Loc"))
                   Assert.Equal(Color.Orange.ToArgb(), Ui.ScreenColor(f.pixSave).ToArgb())
                   Dim before = String.Join(";", dtNodes.Rows.Cast(Of DataRow).Select(Function(r) String.Join(",", r.ItemArray)))
                   Assert.Contains("Possibly invalid data", Ui.Answer(Sub() Type(f.dgvNodes, 2, "Y Loc", "abc")))
                   f.dgvNodes.CancelEdit()
                   Assert.Contains("Possibly invalid data", Ui.Answer(Sub() Type(f.dgvNodes, 2, "Node #", "1")))
                   f.dgvNodes.CancelEdit()
                   Application.DoEvents()
                   Assert.Equal(before, String.Join(";", dtNodes.Rows.Cast(Of DataRow).Select(Function(r) String.Join(",", r.ItemArray))))
               End Sub)
    End Sub

    <Fact>
    Sub PasteAddsRowsAndF9CopiesTheCellAbove()
        Ui.Run(Sub()
                   Dim f = Ui.Main()
                   Ui.Click(f.Example1ToolStripMenuItem)
                   Ui.Paste(f.dgvMembers, Ui.Tabbed(4, 1, 3, 0.02, 1, 2) & vbCrLf & Ui.Tabbed(5, 2, 4, 0.03, 3, 4) & vbCrLf)
                   Assert.Equal({"4,1,3,0.02,1,2", "5,2,4,0.03,3,4"}, dtMembers.Rows.Cast(Of DataRow).Skip(3).Select(Function(r) String.Join(",", r.ItemArray)))
                   f.dgvMembers.CurrentCell = f.dgvMembers.Rows(4).Cells("A")
                   f.dgvNodes.CurrentCell = f.dgvNodes.Rows(2).Cells("QJL Z")
                   Ui.Key(f.dgvNodes, Keys.F9)
                   Assert.Equal(0.02, f.dgvMembers.Rows(4).Cells("A").Value)
                   Assert.Equal(-9.0, f.dgvNodes.Rows(2).Cells("QJL Z").Value)
               End Sub)
    End Sub
End Class
