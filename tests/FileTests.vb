Imports Frame_Analysis.StruEngg

''' <summary>File > Save As, Save, Open and New.</summary>
Public Class FileTests
    Private Function NewCsvPath() As String
        Return IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString() & ".csv")
    End Function

    Private Function Table(dt As DataTable) As String
        Return String.Join(";", dt.Rows.Cast(Of DataRow).Select(Function(r) String.Join(",", r.ItemArray)))
    End Function

    <Fact>
    Sub OpenedResultsGiveTheSameMemberForcesWithoutSolving()
        Ui.Run(Sub()
                   Dim f = Ui.Main()
                   Dim path = NewCsvPath()
                   Ui.Click(f.Example2ToolStripMenuItem)
                   Ui.Click(f.mnuSolveFrame)
                   Ui.Click(f.mnuMemberForces)
                   Dim solved = Table(Ui.MemberForces())
                   Ui.Answer(Sub() Ui.Click(f.mnuFileSaveAs), path, "Save")
                   Ui.Click(f.Example3TrussToolStripMenuItem)
                   Ui.Click(f.mnuSolveFrame)
                   Ui.Answer(Sub() Ui.Click(f.mnuFileOpen), path, "Open")
                   Assert.Equal("", Ui.Answer(Sub() Ui.Click(f.mnuMemberForces)))
                   Assert.Equal(solved, Table(Ui.MemberForces()))
               End Sub)
    End Sub
End Class
