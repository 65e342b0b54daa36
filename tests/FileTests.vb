Imports Frame_Analysis.StruEngg

''' <summary>File > Save As, Save, Open and New.</summary>
Public Class FileTests
    Private Function NewCsvPath() As String
        ' A fresh GUID name in the temp folder, so no two tests or runs share a file.
        Return IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString() & ".csv")
    End Function

    <Fact>
    Sub OpenedResultsGiveTheSameMemberForcesWithoutSolving()
        Ui.Run(Sub()
                   Dim f = Ui.Main()
                   Dim path = NewCsvPath()
                   Ui.Click(f.Example2ToolStripMenuItem)
                   Ui.Click(f.mnuSolveFrame)
                   Ui.Click(f.mnuMemberForces)
                   ' Snapshot of Example 2's member forces, computed from a real solve.
                   Dim solved = Ui.Table(Ui.MemberForces())
                   ' The Result grid sorted, as a click on its header does, in the file and after Open.
                   f.dgvOutput.Sort(f.dgvOutput.Columns("Displacement"), ComponentModel.ListSortDirection.Ascending)
                   Try
                       Ui.Answer(Sub() Ui.Click(f.mnuFileSaveAs), path, "Save")
                       ' Another model is loaded and solved, so the Open below must replace both
                       ' its data and its results.
                       Ui.Click(f.Example3TrussToolStripMenuItem)
                       Ui.Click(f.mnuSolveFrame)
                       Ui.Answer(Sub() Ui.Click(f.mnuFileOpen), path, "Open")
                       ' No dialog appears: member forces come from the opened results without a
                       ' new solve.
                       Assert.Equal("", Ui.Answer(Sub() Ui.Click(f.mnuMemberForces)))
                       Assert.Equal(solved, Ui.Table(Ui.MemberForces()))
                   Finally
                       ' The sort lives on the shared table's DefaultView, and is reset so that
                       ' later tests see Result rows in DOF order.
                       dtOutput.DefaultView.Sort = ""
                   End Try
                   ' Results saved after the last member and node were deleted.
                   dtMembers.Rows.Find(10).Delete()
                   dtNodes.Rows.Find(9).Delete()
                   ' Save writes to the path that Open remembered.
                   Ui.Click(f.mnuFileSave)
                   Ui.Answer(Sub() Ui.Click(f.mnuFileOpen), path, "Open")
                   Assert.Equal("", Ui.Answer(Sub() Ui.Click(f.mnuMemberForces)))
                   ' Dropping the text after the last ";" removes member 10's row. The other
                   ' members' forces come back unchanged.
                   Assert.Equal(solved.Substring(0, solved.LastIndexOf(";")), Ui.Table(Ui.MemberForces()))
               End Sub)
    End Sub

    <Fact>
    Sub SaveAsWritesTheCsvSaveRewritesItAndOpenReadsItBack()
        Ui.Run(Sub()
                   Dim f = Ui.Main()
                   Dim path = NewCsvPath()
                   Ui.Click(f.Example3TrussToolStripMenuItem)
                   Ui.Click(f.mnuSolveFrame)
                   ' Saved while the Result grid shows only the support reactions.
                   Ui.Click(f.SupportReactionsToolStripMenuItem)
                   Assert.Contains("Please save file first!", Ui.Answer(Sub() Ui.Click(f.mnuFileSave)))
                   ' Cancelling the file dialog shows a message instead of saving.
                   Assert.Contains("You must specify a filename to save data.", Ui.Answer(Sub() Ui.Click(f.mnuFileSaveAs), Nothing, "Cancel"))
                   Ui.Answer(Sub() Ui.Click(f.mnuFileSaveAs), path, "Save")
                   ' Blank lines are dropped, so the indexes below count only data lines.
                   Dim lines = IO.File.ReadAllLines(path).Where(Function(l) l <> "").ToArray()
                   Assert.Equal({"desc,Example 3 truss", "type,truss", "node,1,0,0,0,0,1,0,0,0"}, lines.Take(3))
                   ' Index 10 follows desc, type, four node lines and members 1 to 4. Member 5
                   ' joins nodes 3 and 4 with A 0.01, E 2e8 and I 0.
                   Assert.Equal("member,5,3,4,0.01,200000000,0", lines(10))
                   Assert.Equal(9, lines.Count(Function(l) l.StartsWith("output,")))
                   f.txtDesc.Text = "Saved again"
                   ' Editing the description marks the model unsaved.
                   Assert.Equal(Color.Orange, f.pixSave.BackColor)
                   ' Save, now that a file name is known, rewrites the file and turns the
                   ' indicator green.
                   Ui.Click(f.mnuFileSave)
                   Assert.Equal(Color.LimeGreen, f.pixSave.BackColor)
                   Assert.Equal("desc,Saved again", IO.File.ReadAllLines(path)(0))
                   Dim saved = {Ui.Table(dtNodes), Ui.Table(dtMembers), Ui.Table(dtOutput)}
                   Ui.Click(f.Example1ToolStripMenuItem)
                   Ui.Answer(Sub() Ui.Click(f.mnuFileOpen), path, "Open")
                   Assert.Equal(saved, {Ui.Table(dtNodes), Ui.Table(dtMembers), Ui.Table(dtOutput)})
                   ' The description comes back from the file with a line break after it.
                   Assert.Equal("Saved again" & vbCrLf, f.txtDesc.Text)
                   Assert.True(f.rdbTruss.Checked)
                   Assert.Equal(Color.LimeGreen, f.pixSave.BackColor)
                   Ui.Click(f.mnuFileSave)
                   Assert.Equal(Color.LimeGreen, f.pixSave.BackColor)
               End Sub)
    End Sub

    <Fact>
    Sub NewClearsModelResultsDescriptionAndFileName()
        Ui.Run(Sub()
                   Dim f = Ui.Main()
                   ' Save As first, so that a file name exists for New to forget.
                   Ui.Answer(Sub() Ui.Click(f.mnuFileSaveAs), NewCsvPath(), "Save")
                   Ui.Click(f.Example3TrussToolStripMenuItem)
                   Ui.Click(f.mnuSolveFrame)
                   Ui.Click(f.mnuFileNew)
                   Assert.Equal({0, 0, 0}, {dtNodes.Rows.Count, dtMembers.Rows.Count, dtOutput.Rows.Count})
                   Assert.Equal("", f.txtDesc.Text)
                   Assert.True(f.rdbFrame.Checked)
                   Assert.Equal(Color.LimeGreen, f.pixSave.BackColor)
                   Assert.Contains("Please save file first!", Ui.Answer(Sub() Ui.Click(f.mnuFileSave)))
               End Sub)
    End Sub
End Class
