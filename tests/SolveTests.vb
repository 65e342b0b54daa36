Imports Frame_Analysis.StruEngg

''' <summary>Analysis > Solve, View > Member forces and Support Reactions.</summary>
Public Class SolveTests
    <Fact>
    Sub TrussExample3GivesStaticReactionsAndAxialForces()
        Ui.Run(Sub()
                   Dim f = Ui.Main()
                   Ui.Click(f.Example3TrussToolStripMenuItem)
                   Ui.Click(f.mnuSolveFrame)
                   ' Result rows are indexed by DOF number.
                   Assert.Equal(-3, Ui.Force(1), 3)
                   Assert.Equal(-0.125, Ui.Force(2), 3)
                   Assert.Equal(2.125, Ui.Force(6), 3)
                   Ui.Click(f.mnuMemberForces)
                   Dim axial = Ui.MemberForces().Rows.Cast(Of DataRow).Select(Function(r) CDbl(r("Axial Force kN"))).ToArray()
                   ' Axial forces, already rounded to three places by the member forces window.
                   ' Member 4's is the only negative one.
                   Assert.Equal({0.208, 2.833, 2.0, -3.542, 2.833}, axial)
                   ' Solving writes output.log into the working directory, including the global
                   ' stiffness matrix and each member.
                   Dim log = IO.File.ReadAllText("output.log")
                   Assert.Contains("Member # 5", log)
                   Assert.Contains("[Global Stiffness Matrix]", log)
               End Sub)
    End Sub

    <Fact>
    Sub FrameCantileverMatchesBeamTheory()
        Ui.Run(Sub()
                   ' Node 2 at L = 2 carries P = -10 in Y; E·I = 2e8 · 1e-4 = 2e4.
                   Dim f = Ui.Main()
                   Ui.Click(f.mnuFileNew)
                   ' Node 1 is fully fixed and node 2 is free with P = −10 in Y. The member has A
                   ' 0.01, E 2e8 and I 1e-4.
                   Ui.Paste(f.dgvNodes, Ui.Tabbed(1, 0, 0, 0, 0, 0, 0, 0, 0) & vbCrLf & Ui.Tabbed(2, 2, 0, 1, 1, 1, 0, -10, 0))
                   Ui.Paste(f.dgvMembers, Ui.Tabbed(1, 1, 2, 0.01, "2e8", "1e-4"))
                   Ui.Click(f.mnuSolveFrame)
                   ' Rows 5 and 6 are node 2's Y and Z: −10·8/60000 ≈ −0.001333 and −10·4/40000 =
                   ' −0.001.
                   Assert.Equal(-10 * 2 ^ 3 / (3 * 20000.0), dtOutput.Rows(5)("Displacement"), 9)
                   Assert.Equal(-10 * 2 ^ 2 / (2 * 20000.0), dtOutput.Rows(6)("Displacement"), 9)
                   Ui.Click(f.mnuMemberForces)
                   Dim m = Ui.MemberForces().Rows(0)
                   ' End forces in member axes: shear 10 and moment P·L = 20 at the fixed end i,
                   ' shear −10 and no moment at the free end j.
                   Assert.Equal({0.0, 10.0, 20.0, 0.0, -10.0, 0.0}, {m("Fxi kN"), m("Fyi kN"), m("Mzi kNm"), m("Fxj kN"), m("Fyj kN"), m("Mzj kNm")}.Select(Function(v) CDbl(v)))
                   ' A member entered after the solve still gets its row.
                   Ui.Paste(f.dgvMembers, Ui.Tabbed(2, 2, 1, 0.01, "2e8", "1e-4"))
                   ' An empty answer means no "solve first" prompt appeared.
                   Assert.Equal("", Ui.Answer(Sub() Ui.Click(f.mnuMemberForces)))
                   Assert.Equal(2, Ui.MemberForces().Rows.Count)
                   ' The same cantilever standing upright, with P = +10 in X, goes through the rotation to global axes.
                   Ui.Click(f.mnuFileNew)
                   Ui.Paste(f.dgvNodes, Ui.Tabbed(1, 0, 0, 0, 0, 0, 0, 0, 0) & vbCrLf & Ui.Tabbed(2, 0, 2, 1, 1, 1, 10, 0, 0))
                   Ui.Paste(f.dgvMembers, Ui.Tabbed(1, 1, 2, 0.01, "2e8", "1e-4"))
                   Ui.Click(f.mnuSolveFrame)
                   ' Row 4 is node 2's X: +10·8/60000. The rotation is negative because a +X load
                   ' at the top of an upright member turns it clockwise.
                   Assert.Equal(10 * 2 ^ 3 / (3 * 20000.0), dtOutput.Rows(4)("Displacement"), 9)
                   Assert.Equal(-10 * 2 ^ 2 / (2 * 20000.0), dtOutput.Rows(6)("Displacement"), 9)
                   ' A free node 2 that no member joins has no stiffness, and its zero pivots come before the last.
                   Ui.Click(f.mnuFileNew)
                   Ui.Paste(f.dgvNodes, Ui.Tabbed(1, 0, 0, 0, 0, 0, 0, 0, 0) & vbCrLf & Ui.Tabbed(2, 5, 5, 1, 1, 1, 0, 0, 0) & vbCrLf & Ui.Tabbed(3, 2, 0, 1, 1, 1, 0, -10, 0))
                   Ui.Paste(f.dgvMembers, Ui.Tabbed(1, 1, 3, 0.01, "2e8", "1e-4"))
                   Assert.Contains("No solution exists!", Ui.Answer(Sub() Ui.Click(f.mnuSolveFrame)))
                   ' The failed solve leaves no NaN in the displacements.
                   Assert.DoesNotContain(dtOutput.Rows.Cast(Of DataRow), Function(r) Double.IsNaN(r("Displacement")))
               End Sub)
    End Sub

    <Fact>
    Sub FrameExample1ReactionsBalanceTheJointLoads()
        Ui.Run(Sub()
                   Dim f = Ui.Main()
                   Ui.Click(f.Example1ToolStripMenuItem)
                   Ui.Click(f.mnuSolveFrame)
                   For Each axis In {0, 1}
                       ' Column 6 + axis is QJL X or QJL Y, summed over all nodes.
                       Dim loads = dtNodes.Rows.Cast(Of DataRow).Sum(Function(r) CDbl(r(6 + axis)))
                       ' A DOF other than 1 is restrained. Its reaction sits at DOF 3·node − 2 +
                       ' axis, and loads plus reactions must sum to 0 within six places.
                       Dim reactions = dtNodes.Rows.Cast(Of DataRow).Where(Function(r) r(3 + axis) <> 1).Sum(Function(r) Ui.Force(3 * r(0) - 2 + axis))
                       Assert.Equal(0, loads + reactions, 6)
                   Next
               End Sub)
    End Sub

    <Fact>
    Sub SupportReactionsKeepOnlyRestrainedDofsUntilMemberForces()
        Ui.Run(Sub()
                   Dim f = Ui.Main()
                   Ui.Click(f.Example1ToolStripMenuItem)
                   Ui.Click(f.mnuSolveFrame)
                   Ui.Click(f.SupportReactionsToolStripMenuItem)
                   Dim shown = f.dgvOutput.Rows.Cast(Of DataGridViewRow).Select(Function(r) CInt(r.Cells(0).Value)).ToArray()
                   ' Row 0 stays along with node 1's three fixed DOFs and node 4's X and Y (10 and
                   ' 11). Free DOFs are hidden.
                   Assert.Equal({0, 1, 2, 3, 10, 11}, shown)
                   Ui.Click(f.mnuMemberForces)
                   ' All 13 rows return: row 0 plus 4 nodes × 3 DOFs.
                   Assert.Equal(13, f.dgvOutput.Rows.Count)
               End Sub)
    End Sub

    <Fact>
    Sub SolveAndMemberForcesNeedData()
        Ui.Run(Sub()
                   Dim f = Ui.Main()
                   Ui.Click(f.mnuFileNew)
                   ' An empty model cannot be solved.
                   Assert.Contains("No data", Ui.Answer(Sub() Ui.Click(f.mnuSolveFrame)))
                   Ui.Paste(f.dgvNodes, Ui.Tabbed(1, 0, 0, 0, 0, 0, 0, 0, 0) & vbCrLf & Ui.Tabbed(2, 2, 0, 1, 1, 1, 0, -10, 0))
                   ' Nodes without members still count as no data.
                   Assert.Contains("No data", Ui.Answer(Sub() Ui.Click(f.mnuSolveFrame)))
                   ' Member forces need results from a solve.
                   Assert.Contains("Please solve structure first.", Ui.Answer(Sub() Ui.Click(f.mnuMemberForces)))
               End Sub)
    End Sub
End Class
