' Main window of a plane frame and truss analysis program. Node, member and result tables are
' bound to three grids. Each solver reads the grids, assembles a global stiffness matrix, keeps
' the DOFs flagged 1, solves for their displacements and writes one displacement and force row per
' DOF into the output table. The member-force commands read those rows back, so a solve or an
' opened file with results must come first, and both sides must use the same node-to-DOF
' numbering. Models are saved and opened as comma lines tagged desc, type, node, member and
' output. A coloured indicator turns orange on edits and green after saving, opening, clearing or
' loading an example.
Imports System.IO
Imports System.Text

Public Class frmMain

    Public gProgVer As String = "2.81"


    ''' <summary>
    ''' Replaces one member by ten equal pieces joined through nine new nodes, and spreads a uniform
    ''' load over those nodes as point loads. The member's end nodes, coordinates and section values
    ''' are looked up in the grids. The old row is then deleted and the pieces are added to the
    ''' tables. Example: a member from (0,0) to (0,5) with UdlValueY -9 gives Len 5 and DY 0.5, and
    ''' puts ny = -9*5/9 = -5 on each new node from y 0.5 to 4.5.
    ''' </summary>
    Public Sub SplitMember(ByVal MemberToSplit As Integer, ByVal UdlValueX As Double, ByVal UdlValueY As Double)

        Try
            Dim memno, NSt, NEn As Integer
            Dim SX, SY, EX, EY As Double
            Dim A, E, Inertia As Double
            Dim Len, DX, DY As Double
            Dim nx, ny As Double

            ' Count - 2 leaves out the grid's blank new row. If no row has the given number, the
            ' coordinates and section values keep their default of 0.
            For i = 0 To dgvMembers.Rows.Count - 2

                memno = dgvMembers.Rows(i).Cells("Member #").Value

                If memno = MemberToSplit Then

                    NSt = dgvMembers.Rows(i).Cells("Start Node #").Value

                    ' Column 0 of a node row holds its number, and columns 1 and 2 hold its X and
                    ' Y location.
                    For Each r In dgvNodes.Rows
                        If r.cells(0).value = NSt Then
                            SX = r.cells(1).value
                            SY = r.cells(2).value

                        End If
                    Next

                    NEn = dgvMembers.Rows(i).Cells("End Node #").Value

                    For Each r In dgvNodes.Rows
                        If r.cells(0).value = NEn Then
                            EX = r.cells(1).value
                            EY = r.cells(2).value

                        End If
                    Next

                    A = dgvMembers.Rows(i).Cells("A").Value

                    E = dgvMembers.Rows(i).Cells("E").Value

                    Inertia = dgvMembers.Rows(i).Cells("I").Value

                End If

            Next

            ' DX and DY are the steps between eleven equally spaced points along the member, ends
            ' included. Point i lies at the start plus i times (DX, DY), for i from 0 to 10.
            Len = ((EX - SX) ^ 2 + (EY - SY) ^ 2) ^ 0.5
            DX = (EX - SX) / 10
            DY = (EY - SY) / 10

            ' The total load, UDL times length, is shared equally by the nine interior nodes. The
            ' original end nodes keep their own loads unchanged.
            nx = (UdlValueX * Len) / 9
            ny = (UdlValueY * Len) / 9


            ' New numbers continue after the highest numbers shown in the grids. The new nodes are
            ' therefore maxnode+1 to maxnode+9, and the new members are maxmember+1 to
            ' maxmember+10.
            Dim maxnode As Integer = GetDataGridViewMaxColumnValue(dgvNodes, "Node #")
            Dim maxmember As Integer = GetDataGridViewMaxColumnValue(dgvMembers, "Member #")


            ' Scanning backwards keeps the remaining indices valid when Delete removes a newly
            ' added row outright instead of marking it as deleted.
            For i = (StruEngg.dtMembers.Rows.Count - 1) To 0 Step -1
                Dim dr As DataRow = StruEngg.dtMembers.Rows(i)

                If dr("Member #") = MemberToSplit Then
                    dr.Delete()
                End If

            Next


            ' Each pass adds interior node i (for i below 10) and then the piece that ends at it.
            ' Piece 1 starts at the original start node, pieces 2 to 9 link consecutive new nodes,
            ' and piece 10 runs from the last new node to the original end node. New nodes have
            ' all three DOF flags 1 and no Z load. A new point that falls on an existing node
            ' location is rejected by the location constraint, and the catch below reports it.
            For i = 1 To 10
                If i < 10 Then StruEngg.dtNodes.Rows.Add(maxnode + i, SX + i * DX, SY + i * DY, 1, 1, 1, nx, ny, 0) ' adding a node along the member
                If i = 1 Then StruEngg.dtMembers.Rows.Add(maxmember + i, NSt, maxnode + i, A, E, Inertia) ' first member
                If i > 1 And i < 10 Then StruEngg.dtMembers.Rows.Add(maxmember + i, maxnode + i - 1, maxnode + i, A, E, Inertia) ' intermediate members
                If i = 10 Then StruEngg.dtMembers.Rows.Add(maxmember + i, maxnode + i - 1, NEn, A, E, Inertia) ' last member

            Next


        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error SplitMember", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Turns a bitmap resource into a window icon through a native icon handle. The member-force
    ''' windows use it.
    ''' </summary>
    Public Shared Function ConvertBitmapToIcon(ByVal resourceBitmap As Bitmap) As Icon
        Return Icon.FromHandle(resourceBitmap.GetHicon())
    End Function

    ''' <summary>
    ''' Returns the largest value in the named column across the grid's rows, starting from 0. An
    ''' empty grid, or one holding only zero or negative values, therefore gives 0. Example: node
    ''' numbers 1, 2 and 4 give 4. It reads the grid rather than the bound table.
    ''' </summary>
    Function GetDataGridViewMaxColumnValue(ByVal dgv As DataGridView, ByVal col As String) As Double
        Dim maxValue As Double = 0
        For i = 0 To dgv.Rows.Count - 1
            If dgv.Rows(i).Cells(col).Value > maxValue Then

                maxValue = dgv.Rows(i).Cells(col).Value
            End If
        Next
        Return maxValue
    End Function

    ''' <summary>
    ''' Copies the value in the same column one row up into the current cell. On the first row the
    ''' index becomes -1, and that error, like having no current cell, is swallowed, so the command
    ''' does nothing.
    ''' </summary>
    Sub CopyFromAboveCell(ByVal dgv As DataGridView)
        Try
            dgv.CurrentCell.Value = dgv.Rows(dgv.CurrentRow.Index - 1).Cells(dgv.CurrentCell.ColumnIndex).Value
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Applies one font face and size to the headers and cells of all three grids and to the
    ''' description box. Each target gets its own Font instance.
    ''' </summary>
    Sub SetGridFont(ByVal FontName As String, ByVal Size As Integer)
        dgvNodes.ColumnHeadersDefaultCellStyle.Font = New Font(FontName, Size)
        dgvMembers.ColumnHeadersDefaultCellStyle.Font = New Font(FontName, Size)
        dgvOutput.ColumnHeadersDefaultCellStyle.Font = New Font(FontName, Size)

        dgvNodes.DefaultCellStyle.Font = New Font(FontName, Size)
        dgvMembers.DefaultCellStyle.Font = New Font(FontName, Size)
        dgvOutput.DefaultCellStyle.Font = New Font(FontName, Size)

        txtDesc.Font = New Font(FontName, Size)
    End Sub

    ''' <summary>
    ''' Solves a plane truss with two DOFs per node: node n owns DOF 2n-1 (X) and 2n (Y). Node
    ''' numbers are therefore expected to run from 1 to the node count. It assembles the global
    ''' matrix member by member and keeps the DOFs flagged 1. It inverts that reduced matrix,
    ''' multiplies the inverse by the loads, and spreads the displacements back out. Multiplying the
    ''' full matrix by them gives the force at every DOF.
    ''' </summary>
    Public Sub Solve2DTruss()
        pgbCalc.Value = 0
        Try
            ToolStripStatusLabel1.Text = "Solving..."
            ' The log is overwritten on every solve. Both the normal path and the catch close it
            ' at the end.
            LogFile = My.Computer.FileSystem.OpenTextFileWriter("output.log", False)
            ' Clearing old results first means a failed solve leaves the output empty, which the
            ' member-force commands treat as "not solved".
            dtOutput.Clear()

            Dim t1 As DateTime = Now()
            ' t1 is the start time. Each later log line reports the time elapsed since then, so
            ' this first one is nearly zero.
            LogFile.WriteLine("Elapsed time:" & (Now - t1).ToString)

            MaxNodes = dtNodes.Rows.Count
            MaxMembers = dtMembers.Rows.Count

            Dim MemNo, NSt, NEn As Integer
            Dim SX, SY, EX, EY As Double
            Dim A, E As Double

            ' Indices run from 0 to 2*MaxNodes, one more than the DOF count. DOF numbers can then
            ' be used directly as indices, and row and column 0 stay unused.
            ReDim GlobalStiffnessMatrix(2 * MaxNodes, 2 * MaxNodes)

            For i = 0 To dgvMembers.Rows.Count - 2

                MemNo = dgvMembers.Rows(i).Cells("Member #").Value
                NSt = dgvMembers.Rows(i).Cells("Start Node #").Value

                For Each r In dgvNodes.Rows
                    If r.cells(0).value = NSt Then
                        SX = r.cells(1).value
                        SY = r.cells(2).value

                    End If
                Next

                NEn = dgvMembers.Rows(i).Cells("End Node #").Value

                For Each r In dgvNodes.Rows
                    If r.cells(0).value = NEn Then
                        EX = r.cells(1).value
                        EY = r.cells(2).value

                    End If
                Next

                A = dgvMembers.Rows(i).Cells("A").Value
                E = dgvMembers.Rows(i).Cells("E").Value

                LogFile.WriteLine("Member # " & MemNo)

                ' Called once per member with its end node numbers, end coordinates, area and
                ' modulus. The value it returns is discarded here.
                MemberStiffnessMatrixTruss(NSt, NEn, SX, SY, EX, EY, A, E, True)

                ' DoEvents lets the window repaint and respond between members during a long
                ' assembly.
                Application.DoEvents()

            Next

            ShowMatrix(GlobalStiffnessMatrix, "[Global Stiffness Matrix]")
            LogFile.WriteLine("Elapsed time:" & (Now - t1).ToString)


            ' The DOF X and DOF Y cells (columns 3 and 4) hold 1 for a DOF that is kept in the
            ' solve. Any other value leaves the DOF out, so its displacement stays 0. Example:
            ' node 3 with flags 1 and 0 adds only DOF 5.
            Dim dofs As New List(Of Integer)

            For Each r In dgvNodes.Rows
                Dim n As Integer = r.cells(0).value
                If r.cells(3).value = 1 Then
                    dofs.Add(2 * n - 1)
                End If
                If r.cells(4).value = 1 Then
                    dofs.Add(2 * n - 0)
                End If

            Next

            LogFile.WriteLine("DOF = " & String.Join(", ", dofs.ToArray))

            ' levels is the size of the reduced system, one row and one column per kept DOF.
            Dim levels As Integer
            levels = dofs.Count

            Dim kDOF(0 To levels - 1, 0 To levels - 1) As Double

            Dim i3, j3 As Integer

            i3 = 0
            j3 = 0
            ' The full matrix is scanned in ascending row and column order. Each entry whose row
            ' and column are both kept fills the reduced matrix left to right, wrapping to the
            ' next row after levels entries. The reduced matrix therefore lists DOFs in ascending
            ' order. Example: kept DOFs 3, 4, 5, 7 and 8 become reduced indices 0 to 4.
            For i = 0 To 2 * MaxNodes
                For j = 0 To 2 * MaxNodes
                    If dofs.Contains(i) And dofs.Contains(j) Then

                        kDOF(i3, j3) = GlobalStiffnessMatrix(i, j)

                        j3 += 1
                        If j3 >= levels Then
                            i3 += 1
                            j3 = 0
                        End If

                    End If
                Next
                Application.DoEvents()
            Next

            ShowMatrix(kDOF, "After eliminating constrained DOF")
            LogFile.WriteLine("Elapsed time:" & (Now - t1).ToString)

            ' The truss displacements come from this explicit inverse. Solve2DFrame hands its
            ' reduced system to SolveLinearEquations instead.
            Dim kDOFInv(,) As Double = MatrixInverse(kDOF)
            ShowMatrix(kDOFInv, "kDOF inverse")
            LogFile.WriteLine("Elapsed time:" & (Now - t1).ToString)


            ' Loads are gathered in the same node-row and flag order used to build the DOF list.
            ' QJL X (column 6) goes with a kept X DOF and QJL Y (column 7) with a kept Y DOF, so
            ' load i pairs with kept DOF i.
            Dim l As New List(Of Double)
            For Each r In dgvNodes.Rows

                If r.cells(3).value = 1 Then
                    l.Add(r.cells(6).value)
                End If

                If r.cells(4).value = 1 Then
                    l.Add(r.cells(7).value)
                End If

            Next

            ' The load list is copied into a one-column matrix so that MatrixMultiply can take it.
            Dim lMatrix(0 To l.Count - 1, 0 To 0) As Double
            For i = 0 To l.Count - 1
                lMatrix(i, 0) = l(i)
            Next

            ShowMatrix(lMatrix, "Load matrix")
            LogFile.WriteLine("Elapsed time:" & (Now - t1).ToString)
            pgbCalc.Value = 50

            ' Dis holds one displacement per kept DOF, in the same order as the load matrix.
            Dim Dis(,) As Double = MatrixMultiply(kDOFInv, lMatrix)


            LogFile.WriteLine("DOF = " & String.Join(", ", dofs.ToArray))

            ShowMatrix(Dis, "Displacement at DOFs")
            LogFile.WriteLine("Elapsed time:" & (Now - t1).ToString)

            ' Each kept DOF's displacement is written at its own DOF number. DOFs that were left
            ' out, and index 0, stay 0.
            Dim NodalDis(0 To 2 * MaxNodes, 0 To 0) As Double
            Dim j2 As Integer = 0
            For Each r In dofs

                NodalDis(r, 0) = Dis(j2, 0)

                j2 += 1
            Next

            ShowMatrix(NodalDis, "{Displacement Matrix}")
            LogFile.WriteLine("Elapsed time:" & (Now - t1).ToString)

            ' Multiplying the full matrix by the full displacement vector gives the nodal force at
            ' every DOF. At DOFs left out of the solve, this value is the support reaction.
            Dim NodalForce(,) As Double = MatrixMultiply(GlobalStiffnessMatrix, NodalDis)
            ShowMatrix(NodalForce, "{Force Matrix}")
            LogFile.WriteLine("Elapsed time:" & (Now - t1).ToString)

            ' Row i of the output is DOF i. The member-force commands and the support reaction
            ' filter rely on that.
            For i = 0 To 2 * MaxNodes
                dtOutput.Rows.Add(i, NodalDis(i, 0), NodalForce(i, 0))
            Next

            pgbCalc.Value = 100
            LogFile.WriteLine("Elapsed time:" & (Now - t1).ToString)
            LogFile.Close()
            ToolStripStatusLabel1.Text = "Solved"

        Catch ex As Exception
            ' The error is reported and the log is closed, so the next solve can overwrite it.
            MessageBox.Show(ex.Message, "Error Solve2DTruss", MessageBoxButtons.OK, MessageBoxIcon.Error)
            LogFile.Close()
            ToolStripStatusLabel1.Text = "⚠Failed to solve"
        End Try

    End Sub

    ''' <summary>
    ''' Shows the end forces and end displacements of each member in a separate window, using the
    ''' displacements from the last solve. That solve must have been a frame solve, with three DOFs
    ''' per node. Row i of dtOutput holds DOF i.
    ''' </summary>
    Public Sub CalculateMemberForcesFrame()
        ' All results are taken from the output table, which either a solve or an opened file
        ' fills.
        Try

            If dtOutput.Rows.Count < 1 Then
                MessageBox.Show("Please solve structure first.", "Member forces", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            ' Each call builds a fresh window with a grid bound to a new table. The table has the
            ' member and end node numbers, then three end forces and three end displacements at
            ' each end.
            Dim myForm As New Form
            Dim myDataTable As New DataTable

            With myDataTable
                .Columns.Add("Member #", GetType(Integer))
                .Columns.Add("Node i", GetType(Double))
                .Columns.Add("Node j", GetType(Double))

                .Columns.Add("Fxi kN", GetType(Double))
                .Columns.Add("Fyi kN", GetType(Double))
                .Columns.Add("Mzi kNm", GetType(Double))

                .Columns.Add("Fxj kN", GetType(Double))
                .Columns.Add("Fyj kN", GetType(Double))
                .Columns.Add("Mzj kNm", GetType(Double))

                .Columns.Add("Dxi m", GetType(Double))
                .Columns.Add("Dyi m", GetType(Double))
                .Columns.Add("Dzi m", GetType(Double))

                .Columns.Add("Dxj m", GetType(Double))
                .Columns.Add("Dyj m", GetType(Double))
                .Columns.Add("Dzj m", GetType(Double))

            End With

            Dim mydgv As New DataGridView

            With mydgv
                .DataSource = myDataTable
                .AllowUserToAddRows = False
                .Dock = DockStyle.Fill
                .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .RowHeadersWidth = 20
                .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.DisplayedCells
            End With

            myForm.Controls.Add(mydgv)

            ' The lookup below uses this Name to find and close the result window left by an
            ' earlier call.
            With myForm
                .Name = "PlenFrem - Member forces"
                .Width = 900
                .Height = 400
                .Text = "PlenFrem - Member forces"
                .Icon = ConvertBitmapToIcon(My.Resources.log)
            End With

            ' U(i) holds the displacement of DOF i, filled row by row from the output table, whose
            ' rows stay in DOF order however the grid is sorted or filtered.
            Dim U(0 To dtOutput.Rows.Count - 1, 0 To 0) As Double

            For i = 0 To dtOutput.Rows.Count - 1
                U(i, 0) = dtOutput.Rows(i)("Displacement")
            Next

            pgbCalc.Value = 0

            ' One pass per data row of the members grid. Count - 2 leaves out the new row.
            For i = 0 To dgvMembers.Rows.Count - 2

                Dim MemNo, NSt, NEn As Integer
                Dim SX, SY, EX, EY As Double
                Dim A, E, Inertia As Double
                Dim dsm(,) As Double
                Dim uel(0 To 5, 0 To 0) As Double
                Dim fel(,) As Double

                MemNo = dgvMembers.Rows(i).Cells("Member #").Value
                NSt = dgvMembers.Rows(i).Cells("Start Node #").Value

                For Each r In dgvNodes.Rows
                    If r.cells(0).value = NSt Then
                        SX = r.cells(1).value
                        SY = r.cells(2).value

                    End If
                Next

                NEn = dgvMembers.Rows(i).Cells("End Node #").Value

                For Each r In dgvNodes.Rows
                    If r.cells(0).value = NEn Then
                        EX = r.cells(1).value
                        EY = r.cells(2).value

                    End If
                Next

                A = dgvMembers.Rows(i).Cells("A").Value
                E = dgvMembers.Rows(i).Cells("E").Value
                Inertia = dgvMembers.Rows(i).Cells("I").Value

                ' The matrix returned for the member with False is multiplied by the six end
                ' displacements below to give the six end actions written to the row.
                dsm = MemberStiffnessMatrixFrame(NSt, NEn, SX, SY, EX, EY, A, E, Inertia, False)

                ' Node n owns DOFs 3n-2, 3n-1 and 3n, the same numbering the frame solver uses.
                ' Example: NSt 2 reads U(4), U(5) and U(6).
                uel(0, 0) = U(3 * NSt - 2, 0)
                uel(1, 0) = U(3 * NSt - 1, 0)
                uel(2, 0) = U(3 * NSt - 0, 0)

                uel(3, 0) = U(3 * NEn - 2, 0)
                uel(4, 0) = U(3 * NEn - 1, 0)
                uel(5, 0) = U(3 * NEn - 0, 0)

                fel = MatrixMultiply(dsm, uel)

                ' Forces are rounded to three decimals and displacements to four before they are
                ' stored.
                myDataTable.Rows.Add(MemNo, NSt, NEn, Format(fel(0, 0), "N3"), Format(fel(1, 0), "N3"), Format(fel(2, 0), "N3"),
                                                  Format(fel(3, 0), "N3"), Format(fel(4, 0), "N3"), Format(fel(5, 0), "N3"),
                                                  Format(uel(0, 0), "N4"), Format(uel(1, 0), "N4"), Format(uel(2, 0), "N4"),
                                                  Format(uel(3, 0), "N4"), Format(uel(4, 0), "N4"), Format(uel(5, 0), "N4"))

                Application.DoEvents()
                ' Progress is the share of data rows done. The divisor leaves out the new row, so
                ' the last member reaches 100.
                pgbCalc.Value = ((i + 1) / (dgvMembers.Rows.Count - 1)) * 100

            Next

            'find any open form and then close it
            Dim openForm As Form = My.Application.OpenForms("PlenFrem - Member forces")
            ' The new window has not been shown yet, so the lookup can only find a window from an
            ' earlier call. That window is closed before the new one appears.
            If Not IsNothing(openForm) Then
                openForm.Close()
            End If

            myForm.Show()

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error CalculateMemberForcesFrame", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Shows the axial force in each truss member, using the stored displacements. Node n owns DOFs
    ''' 2n-1 and 2n, as in the truss solver. The force is AE/L times the member's stretch along its
    ''' own direction, signed so that tension is positive.
    ''' </summary>
    Public Sub CalculateMemberForcesTruss()
        Try

            If dtOutput.Rows.Count < 1 Then
                MessageBox.Show("Please solve structure first.", "Member forces", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            Dim myForm As New Form
            Dim myDataTable As New DataTable

            With myDataTable
                .Columns.Add("Member #", GetType(Integer))
                .Columns.Add("Node i", GetType(Double))
                .Columns.Add("Node j", GetType(Double))

                .Columns.Add("Axial Force kN", GetType(Double))

            End With

            Dim mydgv As New DataGridView

            With mydgv
                .DataSource = myDataTable
                .AllowUserToAddRows = False
                .Dock = DockStyle.Fill
                .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .RowHeadersWidth = 20
                .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.DisplayedCells
            End With

            myForm.Controls.Add(mydgv)

            With myForm
                .Name = "PlenFrem - Member forces"
                .Width = 900
                .Height = 400

                .Text = "PlenFrem - Member forces, + = tension, - = compression"
                .Icon = ConvertBitmapToIcon(My.Resources.log)
            End With


            ' U(i) holds the displacement of DOF i, read in table row order.
            Dim U(0 To dtOutput.Rows.Count - 1, 0 To 0) As Double

            For i = 0 To dtOutput.Rows.Count - 1
                U(i, 0) = dtOutput.Rows(i)("Displacement")
            Next

            pgbCalc.Value = 0

            For i = 0 To dgvMembers.Rows.Count - 2

                Dim MemNo, NSt, NEn As Integer
                Dim SX, SY, EX, EY As Double
                Dim A, E, Len, Clx, Cly As Double
                Dim dsm(,), uel(,), AxialForce As Double

                MemNo = dgvMembers.Rows(i).Cells("Member #").Value
                NSt = dgvMembers.Rows(i).Cells("Start Node #").Value

                For Each r In dgvNodes.Rows
                    If r.cells(0).value = NSt Then
                        SX = r.cells(1).value
                        SY = r.cells(2).value

                    End If
                Next

                NEn = dgvMembers.Rows(i).Cells("End Node #").Value

                For Each r In dgvNodes.Rows
                    If r.cells(0).value = NEn Then
                        EX = r.cells(1).value
                        EY = r.cells(2).value

                    End If
                Next

                A = dgvMembers.Rows(i).Cells("A").Value
                E = dgvMembers.Rows(i).Cells("E").Value

                ' Len, Clx and Cly are the member's length and its direction cosines from the
                ' start node to the end node.
                Len = ((EX - SX) ^ 2 + (EY - SY) ^ 2) ^ 0.5

                Clx = (EX - SX) / Len
                Cly = (EY - SY) / Len

                ' dsm is the row [cx, cy, -cx, -cy]. Its product with the end displacements [ui,
                ' vi, uj, vj] is minus the elongation along the member, which the sign flip below
                ' undoes.
                ReDim dsm(0 To 0, 0 To 3)

                dsm(0, 0) = Clx
                dsm(0, 1) = Cly
                dsm(0, 2) = -1 * Clx
                dsm(0, 3) = -1 * Cly


                ReDim uel(0 To 5, 0 To 0)

                uel(0, 0) = U(2 * NSt - 1, 0)
                uel(1, 0) = U(2 * NSt - 0, 0)
                uel(2, 0) = U(2 * NEn - 1, 0)
                uel(3, 0) = U(2 * NEn - 0, 0)


                ' Worked example: start (0,0), end (4,3), so Len 5, cx 0.8 and cy 0.6. Take A
                ' 0.01, E 2e8, and the end node moving 0.001 in X only. The product is -0.0008 and
                ' AE/L is 400000, so the force is -320, and the final -1 makes it 320, a tension.
                AxialForce = (MatrixMultiply(dsm, uel)(0, 0)) * (A * E / Len) * -1

                myDataTable.Rows.Add(MemNo, NSt, NEn, Format(AxialForce, "N3"))

                Application.DoEvents()
                ' The divisor is the number of data rows, so the last member brings progress to
                ' 100.
                pgbCalc.Value = ((i + 1) / (dgvMembers.Rows.Count - 1)) * 100
            Next

            'find any open form and then close it
            Dim openForm As Form = My.Application.OpenForms("PlenFrem - Member forces")
            If Not IsNothing(openForm) Then
                openForm.Close()
            End If

            myForm.Show()

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error CalculateMemberForcesTruss", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub


    ''' <summary>
    ''' Writes the model as comma lines. The description comes first as desc lines, then one type
    ''' line. Then comes one node line of nine values per grid row, one member line of six values
    ''' per grid row, and one output line per result row holding DOF, displacement and force. The
    ''' open handler routes each line back by its prefix and reads the values in the same column
    ''' order.
    ''' </summary>
    Public Sub SaveFile(ByVal FileNameWithPath As String)
        Try
            ToolStripStatusLabel1.Text = "Saving..."
            Dim sb As New StringBuilder


            ' Each description line is saved as its own desc line, and the reader rebuilds the
            ' text line by line, ending each with a line break, so the text's last one is dropped.
            Dim lines = txtDesc.Text.TrimEnd(Chr(13), Chr(10)).Split(Chr(10))
            ' Each description line is written after the desc prefix, so a comma inside the
            ' description stays part of the text.
            For Each l In lines
                sb.AppendLine("desc," & l.Replace(vbLf, ""))
            Next

            ' If neither type is checked, no type line is written, and opening the file then
            ' leaves the current type choice unchanged.
            If rdbFrame.Checked = True Then
                sb.AppendLine("type,frame")
            ElseIf rdbTruss.Checked = True Then
                sb.AppendLine("type,truss")
            End If

            For j = 0 To dgvNodes.Rows.Count - 1
                sb.Append("node,")

                ' Cells are written in grid column order, which matches the table column order
                ' that the opener's Rows.Add relies on.
                For i = 0 To 8 ' columncount=9, as rowcount varies
                    If i > 0 Then sb.Append(",")
                    sb.Append(dgvNodes.Rows(j).Cells(i).Value)
                Next
                sb.AppendLine()
            Next


            For j = 0 To dgvMembers.Rows.Count - 1

                sb.Append("member,")
                For i = 0 To 5
                    If i > 0 Then sb.Append(",")
                    sb.Append(dgvMembers.Rows(j).Cells(i).Value)
                Next
                sb.AppendLine()
            Next

            ' From the table, so that a sorted or filtered Result grid still saves every DOF in order.
            For j = 0 To dtOutput.Rows.Count - 1

                ' Each result row is written as DOF number, displacement and force, in table
                ' column order.
                sb.Append("output,")
                For i = 0 To 2
                    If i > 0 Then sb.Append(",")
                    sb.Append(dtOutput.Rows(j)(i))
                Next
                sb.AppendLine()
            Next

            ' The grids' blank new row is written as a node line of nine empty values and a member
            ' line of six. These replacements strip those lines down to empty lines, which the
            ' opener skips.
            sb = sb.Replace("node,,,,,,,,,", "")
            sb = sb.Replace("member,,,,,,", "")

            'save it to file
            System.IO.File.WriteAllText(FileNameWithPath, sb.ToString)
            ' Green marks the model as saved. Later edits turn it orange again.
            ToolStripStatusLabel2.Text = "Saved file: " & FilePath
            pixSave.BackColor = Color.LimeGreen
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error SaveFile", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ToolStripStatusLabel2.Text = "⚠Failed to save file."
        End Try

    End Sub

    ''' <summary>
    ''' Mono's grid misses the first row added to an empty bound table while it shows its new row,
    ''' and later keeps stale rows. The new row is therefore hidden until the caller's rows are in.
    ''' </summary>
    Sub HideNewRowsUntilIdle(ByVal ParamArray grids() As DataGridView)
        ' BeginInvoke queues the restore on this window's message loop, so it runs only after the
        ' current event, and the rows the caller adds in it, have been handled.
        For Each dgv In grids
            dgv.AllowUserToAddRows = False
            BeginInvoke(Sub() dgv.AllowUserToAddRows = True)
        Next
    End Sub

    ''' <summary>
    ''' Mono's grid ends the program when the user enters its new row: it adds a second row to the
    ''' bound table before the first, still without its key, is in. Entering the new row therefore
    ''' adds the table row here (dgv.Tag), numbered after the highest and with the defaults, and
    ''' hides the new row until that row is typed into. As the grid's own new row, it is dropped
    ''' when another row is entered or the grid is left (row -1) before its location is typed.
    ''' </summary>
    Sub EnterRow(ByVal dgv As DataGridView, ByVal e As DataGridViewCellEventArgs, ByVal defaults As DataGridViewRowEventHandler)
        ' dgv.Tag holds the row this method last added. That row counts as pending only while
        ' Select still returns it (it is not deleted) and its columns 1 and 2 are both empty. For
        ' nodes these are the location; for members they are the end nodes.
        Dim dt As DataTable = dgv.DataSource
        Dim added As DataRow = If(dt.Select().Contains(dgv.Tag) AndAlso dgv.Tag.IsNull(1) AndAlso dgv.Tag.IsNull(2), dgv.Tag, Nothing)
        ' Finds the grid row bound to the pending table row. It is a function so the lookup
        ' happens only after that table row exists.
        Dim gridRow = Function() dgv.Rows.Cast(Of DataGridViewRow).First(Function(r) r.DataBoundItem.Row Is added)
        If e.RowIndex >= 0 AndAlso e.RowIndex = dgv.NewRowIndex Then
            dgv.AllowUserToAddRows = False
            If added Is Nothing Then
                ' The new key is one more than the highest value in the grid's first column; for
                ' example, nodes 1 to 4 give 5. The defaults handler then fills that grid row the
                ' way the grid fills its own new row.
                added = dt.Rows.Add(GetDataGridViewMaxColumnValue(dgv, dt.Columns(0).ColumnName) + 1)
                dgv.Tag = added
                defaults(dgv, New DataGridViewRowEventArgs(gridRow()))
            End If
            ' The current cell moves to the added row, in the same column, so the user stays on
            ' the row they entered.
            dgv.CurrentCell = gridRow().Cells(e.ColumnIndex)
        ElseIf added IsNot Nothing AndAlso Not dgv.IsCurrentCellInEditMode AndAlso (e.RowIndex < 0 OrElse dgv.Rows(e.RowIndex).DataBoundItem.Row IsNot added) Then
            ' Hidden, the new row cannot take the current cell from the dropped row.
            HideNewRowsUntilIdle(dgv)
            ' Tag is cleared before the delete, so the next entry into the new row starts a fresh
            ' table row instead of reusing this one.
            dgv.Tag = Nothing
            added.Delete()
        End If
    End Sub

    ''' <summary>
    ''' Resets the model, results, description, progress bar, result filter and file name to a new,
    ''' untitled state. The frame/truss choice is left as it is; callers that need a particular type
    ''' set it themselves.
    ''' </summary>
    Public Sub ClearAll()
        HideNewRowsUntilIdle(dgvNodes, dgvMembers)
        dtNodes.Clear()
        dtMembers.Clear()
        dtOutput.Clear()
        txtDesc.Text = ""
        pgbCalc.Value = 0

        ' Without this, a support reaction filter would keep hiding rows of the next results.
        dtOutput.DefaultView.RowFilter = Nothing

        ' With no path kept, Save refuses to write and asks for Save As first.
        FilePath = Nothing
        ToolStripStatusLabel1.Text = "OK"
        ToolStripStatusLabel2.Text = "[Untitled]"
        pixSave.BackColor = Color.LimeGreen

    End Sub

    ''' <summary>
    ''' Solves a plane frame with three DOFs per node: node n owns 3n-2 (X), 3n-1 (Y) and 3n (Z).
    ''' The steps match the truss solver, with these differences. It also passes each member's I. It
    ''' reads the third DOF flag and the third load. It hands the reduced system to
    ''' SolveLinearEquations instead of inverting it.
    ''' </summary>
    Public Sub Solve2DFrame()
        pgbCalc.Value = 0
        Try
            ToolStripStatusLabel1.Text = "Solving..."

            LogFile = My.Computer.FileSystem.OpenTextFileWriter("output.log", False)
            dtOutput.Clear()

            Dim t1 As DateTime = Now()

            LogFile.WriteLine("Elapsed time:" & (Now - t1).ToString)

            MaxNodes = dtNodes.Rows.Count
            MaxMembers = dtMembers.Rows.Count


            Dim MemNo, NSt, NEn As Integer
            Dim SX, SY, EX, EY As Double
            Dim A, E, Inertia As Double

            ' Indices run from 0 to 3*MaxNodes, so DOF numbers are used directly as indices and
            ' index 0 is never filled.
            ReDim GlobalStiffnessMatrix(3 * MaxNodes, 3 * MaxNodes)

            For i = 0 To dgvMembers.Rows.Count - 2

                MemNo = dgvMembers.Rows(i).Cells("Member #").Value
                NSt = dgvMembers.Rows(i).Cells("Start Node #").Value

                For Each r In dgvNodes.Rows
                    If r.cells(0).value = NSt Then
                        SX = r.cells(1).value
                        SY = r.cells(2).value

                    End If
                Next

                NEn = dgvMembers.Rows(i).Cells("End Node #").Value

                For Each r In dgvNodes.Rows
                    If r.cells(0).value = NEn Then
                        EX = r.cells(1).value
                        EY = r.cells(2).value

                    End If
                Next

                A = dgvMembers.Rows(i).Cells("A").Value
                E = dgvMembers.Rows(i).Cells("E").Value
                Inertia = dgvMembers.Rows(i).Cells("I").Value

                LogFile.WriteLine("Member # " & MemNo)

                MemberStiffnessMatrixFrame(NSt, NEn, SX, SY, EX, EY, A, E, Inertia, True)

                Application.DoEvents()
                ' Progress rises to 40 over the assembly. MaxMembers is the member table's row
                ' count.
                pgbCalc.Value = ((i + 1) / MaxMembers) * 40

            Next

            ShowMatrix(GlobalStiffnessMatrix, "[Global Stiffness Matrix]")
            LogFile.WriteLine("Elapsed time:" & (Now - t1).ToString)

            Dim dofs As New List(Of Integer)

            ' The flags in columns 3 to 5 choose which DOFs are kept. Example: in Example 1, node
            ' 2 (flags 1,1,1) adds DOFs 4, 5 and 6, and node 4 (flags 0,0,1) adds only DOF 12.
            For Each r In dgvNodes.Rows
                Dim n As Integer = r.cells(0).value
                If r.cells(3).value = 1 Then
                    dofs.Add(3 * n - 2)
                End If
                If r.cells(4).value = 1 Then
                    dofs.Add(3 * n - 1)
                End If
                If r.cells(5).value = 1 Then
                    dofs.Add(3 * n - 0)
                End If
            Next

            LogFile.WriteLine("DOF = " & String.Join(", ", dofs.ToArray))

            Dim levels As Integer
            levels = dofs.Count

            Dim kDOF(0 To levels - 1, 0 To levels - 1) As Double

            Dim i3, j3 As Integer

            i3 = 0
            j3 = 0
            ' As in the truss solver, kept rows and columns are copied in ascending DOF order,
            ' wrapping after levels entries.
            For i = 0 To 3 * MaxNodes
                For j = 0 To 3 * MaxNodes
                    If dofs.Contains(i) And dofs.Contains(j) Then

                        kDOF(i3, j3) = GlobalStiffnessMatrix(i, j)

                        j3 += 1
                        If j3 >= levels Then
                            i3 += 1
                            j3 = 0
                        End If

                    End If
                Next
                Application.DoEvents()
            Next

            ShowMatrix(kDOF, "After eliminating constrained DOF")
            LogFile.WriteLine("Elapsed time:" & (Now - t1).ToString)

            ' The QJL X, Y and Z loads (columns 6 to 8) are listed in the same node and flag order
            ' as the kept DOFs, so load i pairs with kept DOF i.
            Dim l As New List(Of Double)
            For Each r In dgvNodes.Rows

                If r.cells(3).value = 1 Then
                    l.Add(r.cells(6).value)
                End If

                If r.cells(4).value = 1 Then
                    l.Add(r.cells(7).value)
                End If

                If r.cells(5).value = 1 Then
                    l.Add(r.cells(8).value)
                End If

            Next

            Dim lMatrix(0 To l.Count - 1, 0 To 0) As Double
            For i = 0 To l.Count - 1
                lMatrix(i, 0) = l(i)
            Next

            ShowMatrix(lMatrix, "Load matrix")
            LogFile.WriteLine("Elapsed time:" & (Now - t1).ToString)

            ' Solves kDOF times Dis equals the loads for Dis, one row per kept DOF.
            Dim Dis(,) As Double = SolveLinearEquations(kDOF, lMatrix)

            LogFile.WriteLine("DOF = " & String.Join(", ", dofs.ToArray))

            ShowMatrix(Dis, "Displacement at DOFs")
            LogFile.WriteLine("Elapsed time:" & (Now - t1).ToString)
            pgbCalc.Value = 90

            ' Each kept displacement is placed at its own DOF number. DOFs left out, and index 0,
            ' stay 0.
            Dim NodalDis(0 To 3 * MaxNodes, 0 To 0) As Double
            Dim j2 As Integer = 0
            For Each r In dofs

                NodalDis(r, 0) = Dis(j2, 0)

                j2 += 1
            Next

            ShowMatrix(NodalDis, "{Displacement Matrix}")
            LogFile.WriteLine("Elapsed time:" & (Now - t1).ToString)


            ' The full matrix times the full displacement vector gives the force or moment at
            ' every DOF. At DOFs left out of the solve, this is the support reaction.
            Dim NodalForce(,) As Double = MatrixMultiply(GlobalStiffnessMatrix, NodalDis)
            ShowMatrix(NodalForce, "{Force Matrix}")
            LogFile.WriteLine("Elapsed time:" & (Now - t1).ToString)

            ' One output row per DOF index, from 0 to 3*MaxNodes. The frame member-force code
            ' reads these rows as DOF-numbered.
            For i = 0 To 3 * MaxNodes
                dtOutput.Rows.Add(i, NodalDis(i, 0), NodalForce(i, 0))
            Next

            pgbCalc.Value = 100
            LogFile.WriteLine("Elapsed time:" & (Now - t1).ToString)
            LogFile.Close()
            ToolStripStatusLabel1.Text = "Solved"

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error Solve2DFrame", MessageBoxButtons.OK, MessageBoxIcon.Error)
            LogFile.Close()
            ToolStripStatusLabel1.Text = "⚠Failed to solve"
        End Try

    End Sub

    Private Sub mnuQuit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuQuit.Click
        ' Ends the whole application, not just this window.
        Application.Exit()
    End Sub

    ''' <summary>
    ''' Builds the three tables and binds them to the grids. Once a grid is bound, its columns
    ''' exist, so the column styles below can be set by index.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        SetGridFont("Microsoft Sans Serif", 9)
        ToolStripStatusLabel1.Text = "PlenFrem is simple software to analyze 2D frames and trusses"

        mnuCopyAbove.Visible = False

        ToolStripStatusLabel2.Text = "[Untitled]"

        ' The splitter starts at 40% of the window height.
        SplitContainer2.SplitterDistance = Me.Height * 0.8 * 0.5

        With dtNodes
            .Columns.Add("Node #", GetType(Integer))
            .Columns.Add("X Loc", GetType(Double))
            .Columns.Add("Y Loc", GetType(Double))
            ' A DOF flag of 1 keeps that DOF in the solve. The QJL columns hold the nodal loads in
            ' X, Y and Z.
            .Columns.Add("DOF X", GetType(Integer))
            .Columns.Add("DOF Y", GetType(Integer))
            .Columns.Add("DOF Z", GetType(Integer))
            .Columns.Add("QJL X", GetType(Double))
            .Columns.Add("QJL Y", GetType(Double))
            .Columns.Add("QJL Z", GetType(Double))

            ' Node # is the key, so a duplicate node number is rejected.
            .PrimaryKey = New DataColumn() {.Columns("Node #")}

        End With

        ' A second constraint rejects two nodes with the same X and Y location.
        Dim cols(0 To 1) As DataColumn
        Dim uc As UniqueConstraint
        cols(0) = dtNodes.Columns("X Loc")
        cols(1) = dtNodes.Columns("Y Loc")
        uc = New UniqueConstraint(cols)
        dtNodes.Constraints.Add(uc)


        With dgvNodes
            .DataSource = dtNodes
            .Columns("Node #").Frozen = True
            .RowHeadersWidth = 20

            .Columns(0).DefaultCellStyle.BackColor = Color.LavenderBlush
            .Columns(1).DefaultCellStyle.BackColor = Color.LightCyan
            .Columns(2).DefaultCellStyle.BackColor = Color.LightCyan
            .Columns(3).DefaultCellStyle.BackColor = Color.Wheat
            .Columns(4).DefaultCellStyle.BackColor = Color.Wheat
            .Columns(5).DefaultCellStyle.BackColor = Color.Wheat
            .Columns(6).DefaultCellStyle.BackColor = Color.PaleGreen
            .Columns(7).DefaultCellStyle.BackColor = Color.PaleGreen
            .Columns(8).DefaultCellStyle.BackColor = Color.PaleGreen
        End With


        With dtMembers
            .Columns.Add("Member #", GetType(Integer))
            .Columns.Add("Start Node #", GetType(Integer))
            .Columns.Add("End Node #", GetType(Integer))

            .Columns.Add("A", GetType(Double))
            .Columns.Add("E", GetType(Double))
            .Columns.Add("I", GetType(Double))

            ' Member # is the key, so a duplicate member number is rejected.
            .PrimaryKey = New DataColumn() {.Columns("Member #")}

        End With


        ' Each ordered pair of start and end node may appear only once. The same two nodes in
        ' reverse order form a different pair and are accepted.
        Dim cols2(0 To 1) As DataColumn
        Dim uc2 As UniqueConstraint
        cols2(0) = dtMembers.Columns("Start Node #")
        cols2(1) = dtMembers.Columns("End Node #")
        uc2 = New UniqueConstraint(cols2)
        dtMembers.Constraints.Add(uc2)

        With dgvMembers
            .DataSource = dtMembers
            .Columns("Member #").Frozen = True
            .RowHeadersWidth = 20

            .Columns(0).DefaultCellStyle.BackColor = Color.LavenderBlush
            .Columns(1).DefaultCellStyle.BackColor = Color.LightCyan
            .Columns(2).DefaultCellStyle.BackColor = Color.LightCyan
            .Columns(3).DefaultCellStyle.BackColor = Color.Wheat
            .Columns(4).DefaultCellStyle.BackColor = Color.PaleGreen
            .Columns(5).DefaultCellStyle.BackColor = Color.Cyan
        End With

        With dtOutput
            .Columns.Add("DOF#", GetType(Integer))
            .Columns.Add("Displacement", GetType(Double))
            .Columns.Add("Force/Moment", GetType(Double))

        End With

        With dgvOutput
            .DataSource = dtOutput
            ' The results grid is read-only. Its rows are added only by the solvers and by the
            ' file opener.
            .ReadOnly = True

            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .RowHeadersWidth = 20
            .Columns(0).Width = 50
        End With

        pixSave.BackColor = Color.LimeGreen
        ' Mono draws the menu strip over the Type box and this indicator until they are raised.
        GroupBox1.BringToFront()
        pixSave.BringToFront()
    End Sub

    Private Sub mnuHelpAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpAbout.Click
        frmAbout.ShowDialog()
    End Sub

    ''' <summary>
    ''' Loads a three-member frame. Node 1 has every DOF flag 0, and node 4 has only its Z flag set
    ''' to 1. Nodes 2 and 3 carry loads. Setting the description turns the indicator orange, so it
    ''' is set back to green at the end.
    ''' </summary>
    Private Sub Example1ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Example1ToolStripMenuItem.Click
        ClearAll()
        txtDesc.Text = "Example 1 frame"

        dtNodes.Rows.Add(1, 0, 0, 0, 0, 0, 0, 0, 0)
        dtNodes.Rows.Add(2, 0, 5, 1, 1, 1, 5, -9, -9)
        dtNodes.Rows.Add(3, 6, 5, 1, 1, 1, 0, -9, 9)
        dtNodes.Rows.Add(4, 7, 2, 0, 0, 1, 0, 0, 0)

        dtMembers.Rows.Add(1, 1, 2, 0.01, 20000000, 8.333E-06)
        dtMembers.Rows.Add(2, 2, 3, 0.01, 20000000, 8.333E-06)
        dtMembers.Rows.Add(3, 3, 4, 0.01, 20000000, 8.333E-06)

        rdbFrame.Checked = True

        pixSave.BackColor = Color.LimeGreen
    End Sub

    ''' <summary>
    ''' Loads a frame of nine nodes and ten members. Nodes 1, 4 and 9, all at Y 0, have every DOF
    ''' flag 0. The indicator is reset to green at the end for the same reason as in Example 1.
    ''' </summary>
    Private Sub Example2ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Example2ToolStripMenuItem.Click
        ClearAll()
        txtDesc.Text = "Example 2 frame"

        dtNodes.Rows.Add(1, 0, 0, 0, 0, 0, 0, 0, 0)
        dtNodes.Rows.Add(2, 0, 4, 1, 1, 1, 5, -15, -12.5)
        dtNodes.Rows.Add(3, 5, 4, 1, 1, 1, 0, -22.5, 6.25)
        dtNodes.Rows.Add(4, 5, 0, 0, 0, 0, 0, 0, 0)
        dtNodes.Rows.Add(5, 0, 8, 1, 1, 1, 10, 0, 0)
        dtNodes.Rows.Add(6, 5, 8, 1, 1, 1, 0, 0, 0)
        dtNodes.Rows.Add(7, 10, 8, 1, 1, 1, 0, 0, 0)
        dtNodes.Rows.Add(8, 10, 4, 1, 1, 1, 0, -7.5, 6.25)
        dtNodes.Rows.Add(9, 10, 0, 0, 0, 0, 0, 0, 0)

        dtMembers.Rows.Add(1, 1, 2, 0.01, 17000000, 8.33E-06)
        dtMembers.Rows.Add(2, 2, 5, 0.01, 17000000, 8.33E-06)
        dtMembers.Rows.Add(3, 5, 6, 0.01, 17000000, 8.33E-06)
        dtMembers.Rows.Add(4, 2, 3, 0.01, 17000000, 8.33E-06)
        dtMembers.Rows.Add(5, 3, 6, 0.01, 17000000, 8.33E-06)
        dtMembers.Rows.Add(6, 3, 4, 0.01, 17000000, 8.33E-06)
        dtMembers.Rows.Add(7, 6, 7, 0.01, 17000000, 8.33E-06)
        dtMembers.Rows.Add(8, 7, 8, 0.01, 17000000, 8.33E-06)
        dtMembers.Rows.Add(9, 3, 8, 0.01, 17000000, 8.33E-06)
        dtMembers.Rows.Add(10, 8, 9, 0.01, 17000000, 8.33E-06)

        rdbFrame.Checked = True

        pixSave.BackColor = Color.LimeGreen
    End Sub

    ''' <summary>
    ''' Reads a saved model. The dialog comes first, and the model is cleared only after the chosen
    ''' file has been opened. Each line is then routed by its prefix. Lines with no known prefix,
    ''' such as the empty lines SaveFile leaves, are skipped.
    ''' </summary>
    Private Sub mnuFileOpen_Click(sender As Object, e As EventArgs) Handles mnuFileOpen.Click
        Dim sr As StreamReader = Nothing
        Try

            ' Open the file to read from.
            Dim myOpenFileDialog As OpenFileDialog = New OpenFileDialog()
            myOpenFileDialog.Filter = "Frame data|*.csv"
            myOpenFileDialog.FileName = ""

            ' Cancelling the dialog leaves the current model untouched.
            Dim result As DialogResult = myOpenFileDialog.ShowDialog()

            If result = DialogResult.OK Then

                sr = My.Computer.FileSystem.OpenTextFileReader(myOpenFileDialog.FileName)

                ClearAll()


                Dim line As String
                Dim temp() As String

                Do
                    line = sr.ReadLine()
                    ' ReadLine returns Nothing at end of file. That case does nothing here, and
                    ' the loop condition then ends the read.
                    If IsNothing(line) Then
                    ElseIf line.StartsWith("desc") Then
                        ' Each desc line becomes one line of the description, followed by a line
                        ' break.
                        txtDesc.Text &= line.Replace("desc,", "") & vbCrLf
                    ElseIf line.StartsWith("type") Then
                        If line.Replace("type,", "") = "frame" Then rdbFrame.Checked = True
                        If line.Replace("type,", "") = "truss" Then rdbTruss.Checked = True
                    ElseIf line.StartsWith("node") Then
                        ' Values arrive as text. Rows.Add converts them to the column types and
                        ' applies the key and location constraints, so a bad value stops the read
                        ' with an error after the earlier lines have already been loaded.
                        temp = line.Split(",")
                        'DataTable.Add() assumes DataColumn order
                        dtNodes.Rows.Add(temp(1), temp(2), temp(3), temp(4), temp(5), temp(6), temp(7), temp(8), temp(9))
                    ElseIf line.StartsWith("member") Then
                        temp = line.Split(",")
                        'DataTable.Add() assumes DataColumn order
                        dtMembers.Rows.Add(temp(1), temp(2), temp(3), temp(4), temp(5), temp(6))
                    ElseIf line.StartsWith("output") Then
                        temp = line.Split(",")
                        'DataTable.Add() assumes DataColumn order
                        dtOutput.Rows.Add(temp(1), temp(2), temp(3))
                    End If
                Loop While Not line Is Nothing

                sr.Close()

                ' The path is kept so that Save can write to the same file.
                FilePath = myOpenFileDialog.FileName

                ToolStripStatusLabel2.Text = FilePath
                pixSave.BackColor = Color.LimeGreen
            Else
                Exit Sub
            End If


        Catch ex As Exception
            If sr IsNot Nothing Then sr.Close()
            MessageBox.Show(ex.Message, "Error reading file.", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub mnuUserGuide_Click(sender As Object, e As EventArgs) Handles mnuUserGuide.Click
        Try
            ' The path is relative, so it is resolved against the current working directory.
            Process.Start(".\help\PlenFrem.html")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error opening help file.", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub mnuViewModel_Click(sender As Object, e As EventArgs) Handles mnuViewModel.Click
        frmDraw.Show()
    End Sub

    Private Sub SupportReactionsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SupportReactionsToolStripMenuItem.Click
        ' Shows only the result rows with zero displacement. That includes every DOF left out of
        ' the solve, and so every support reaction, along with DOF 0 and any kept DOF whose
        ' displacement is exactly zero.
        dtOutput.DefaultView.RowFilter = "displacement = 0"
    End Sub

    Private Sub mnuFileSaveAs_Click(sender As Object, e As EventArgs) Handles mnuFileSaveAs.Click

        Dim mySaveFileDialog As New SaveFileDialog

        With mySaveFileDialog
            .Filter = "PlenFrem (*.csv)|*.csv"
        End With

        ' The chosen path becomes the kept path, so later Save commands write to it.
        If mySaveFileDialog.ShowDialog() = DialogResult.OK Then
            FilePath = mySaveFileDialog.FileName
            SaveFile(FilePath)
        Else
            MessageBox.Show("You must specify a filename to save data.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If

    End Sub

    Private Sub mnuFileSave_Click(sender As Object, e As EventArgs) Handles mnuFileSave.Click
        ' Save needs an existing file at the kept path. A new or cleared model has no path, so
        ' Save As must be used first.
        If System.IO.File.Exists(FilePath) Then

            SaveFile(FilePath)

        Else
            MessageBox.Show("Please save file first!", "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If

    End Sub

    Private Sub mnuSolveFrame_Click(sender As Object, e As EventArgs) Handles mnuSolveFrame.Click

        ' RowCount includes the blank new row, so a value below 2 means no node or no member has
        ' been entered.
        If dgvNodes.RowCount < 2 Or dgvMembers.RowCount < 2 Then
            MessageBox.Show("Please enter nodes and members details." & vbNewLine &
                            "Load a valid input file or populate data via Help - Examples menu.", "No data", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            Exit Sub
        End If

        ' If neither type is checked, nothing is solved.
        If rdbFrame.Checked = True Then
            Solve2DFrame()
        ElseIf rdbTruss.Checked = True Then
            Solve2DTruss()
        End If

    End Sub

    Private Sub Example3TrussToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Example3TrussToolStripMenuItem.Click
        ClearAll()
        txtDesc.Text = "Example 3 truss"

        dtNodes.Rows.Add(1, 0, 0, 0, 0, 1, 0, 0, 0)
        dtNodes.Rows.Add(2, 4, 3, 1, 1, 1, 3, 0, 0)
        dtNodes.Rows.Add(3, 8, 0, 1, 0, 1, 0, 0, 0)
        dtNodes.Rows.Add(4, 4, 0, 1, 1, 1, 0, -2, 0)

        dtMembers.Rows.Add(1, 1, 2, 0.01, 200000000, 0)
        dtMembers.Rows.Add(2, 1, 4, 0.01, 200000000, 0)
        dtMembers.Rows.Add(3, 2, 4, 0.01, 200000000, 0)
        dtMembers.Rows.Add(4, 2, 3, 0.01, 200000000, 0)
        dtMembers.Rows.Add(5, 3, 4, 0.01, 200000000, 0)

        rdbTruss.Checked = True

        pixSave.BackColor = Color.LimeGreen
    End Sub

    Private Sub mnuFileNew_Click(sender As Object, e As EventArgs) Handles mnuFileNew.Click
        ClearAll()
        ' A new model always starts with the frame type selected.
        rdbFrame.Checked = True

    End Sub

    ''' <summary>
    ''' Defaults for a new node row: all three DOFs kept and no loads. EnterRow also calls this
    ''' handler for the row it adds itself.
    ''' </summary>
    Private Sub dgvNodes_DefaultValuesNeeded(sender As Object, e As DataGridViewRowEventArgs) Handles dgvNodes.DefaultValuesNeeded
        With e.Row
            .Cells("DOF X").Value = 1
            .Cells("DOF Y").Value = 1
            .Cells("DOF Z").Value = 1
            .Cells("QJL X").Value = 0
            .Cells("QJL Y").Value = 0
            .Cells("QJL Z").Value = 0
        End With
    End Sub

    Private Sub dgvMembers_DefaultValuesNeeded(sender As Object, e As DataGridViewRowEventArgs) Handles dgvMembers.DefaultValuesNeeded
        With e.Row
            .Cells("A").Value = 1
            .Cells("E").Value = 1
            .Cells("I").Value = 1
        End With
    End Sub

    Private Sub dgvNodesOrMembers_CellEnter(sender As Object, e As DataGridViewCellEventArgs) Handles dgvNodes.CellEnter, dgvMembers.CellEnter
        ' Routes both grids to EnterRow. The If picks the defaults handler that belongs to the
        ' grid that raised the event.
        EnterRow(sender, e, If(sender Is dgvNodes, New DataGridViewRowEventHandler(AddressOf dgvNodes_DefaultValuesNeeded), AddressOf dgvMembers_DefaultValuesNeeded))
    End Sub

    Private Sub dgvNodesOrMembers_Leave(sender As Object, e As EventArgs) Handles dgvNodes.Leave, dgvMembers.Leave
        ' Row index -1 tells EnterRow that the grid was left, so a pending added row with no
        ' location is dropped. No defaults handler is needed on that path.
        EnterRow(sender, New DataGridViewCellEventArgs(-1, -1), Nothing)
    End Sub

    ''' <summary>
    ''' Typing into the row that EnterRow added shows the new row again, as the grid does.
    ''' </summary>
    Private Sub dgvNodesOrMembers_CellBeginEdit(sender As Object, e As DataGridViewCellCancelEventArgs) Handles dgvNodes.CellBeginEdit, dgvMembers.CellBeginEdit
        sender.AllowUserToAddRows = True
    End Sub

    Private Sub dgvNodes_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvNodes.CellContentClick

    End Sub

    Private Sub dgvNodes_KeyDown(sender As Object, e As KeyEventArgs) Handles dgvNodes.KeyDown
        'Copy from excel adds row
        ' http://www.daniweb.com/software-development/windows-software/threads/307449/how-to-copy-data-from-excel-to-datagridview
        If e.Control AndAlso e.KeyCode = Keys.V Then
            ' The clipboard text is split into lines, and each non-blank line into tab-separated
            ' values. Rows.Add puts those values into the table's columns in order and converts
            ' them to the column types.
            Dim result As String = Clipboard.GetText()
            ' An empty table hits the first-row case described on HideNewRowsUntilIdle.
            If dtNodes.Rows.Count = 0 Then HideNewRowsUntilIdle(dgvNodes)
            ' result could contains several rows '\n' separated
            '[1]           [2]                [3]            [4]          [5]          [6]                [7]            '[8]          [9]
            '1 \t 3.448275862068966 \t 0.3494809664801955 \t 1 \t 1 \t 1 \t 25.86206896551724 \t 2.620207248601466 \t 0
            For Each r As String In result.Split(vbNewLine)
                If r.Trim <> "" Then ' Last '\n' occurrence could create an empty row
                    Dim s() As String = r.Split(vbTab)
                    dtNodes.Rows.Add(s)
                End If
            Next
        End If
    End Sub

    Private Sub dgvMembers_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvMembers.CellContentClick

    End Sub

    Private Sub dgvMembers_KeyDown(sender As Object, e As KeyEventArgs) Handles dgvMembers.KeyDown
        'Copy from excel adds row
        ' http://www.daniweb.com/software-development/windows-software/threads/307449/how-to-copy-data-from-excel-to-datagridview
        If e.Control AndAlso e.KeyCode = Keys.V Then
            Dim result As String = Clipboard.GetText()
            ' Same rule as the node paste: an empty member table first hides the grid's new row.
            If dtMembers.Rows.Count = 0 Then HideNewRowsUntilIdle(dgvMembers)
            ' result could contains several rows '\n' separated
            '[1]           [2]                [3]            [4]          [5]          [6]                [7]            '[8]          [9]
            '1 \t 3.448275862068966 \t 0.3494809664801955 \t 1 \t 1 \t 1 \t 25.86206896551724 \t 2.620207248601466 \t 0
            For Each r As String In result.Split(vbNewLine)
                If r.Trim <> "" Then ' Last '\n' occurrence could create an empty row
                    Dim s() As String = r.Split(vbTab)
                    dtMembers.Rows.Add(s)
                End If
            Next
        End If
    End Sub

    Private Sub dgvNodes_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles dgvNodes.DataError
        ' Raised for any value the grid cannot store in its table, such as text in a number column
        ' or a key that already exists.
        MessageBox.Show("Possibly invalid data or data integrity violation.", "DataGridView DataError", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub

    Private Sub dgvMembers_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles dgvMembers.DataError
        MessageBox.Show("Possibly invalid data or data integrity violation.", "DataGridView DataError", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub

    Private Sub mnuBulkUpdate_Click(sender As Object, e As EventArgs) Handles mnuBulkUpdate.Click
        Try
            ' The input is four comma-separated fields: grid (m or n), column name, new value, and
            ' a DataTable filter that selects the rows. Because the input is split on every comma,
            ' neither the value nor the filter may contain one, and fewer than four fields raises
            ' an error that is shown. Example: n,DOF Z,0,[Y Loc] = 0 sets the Z flag to 0 on every
            ' node at Y 0.
            Dim ansHelp As String = "Enter values as:" & vbCrLf & "Grid name, Column name, Value to update with, Where clause "
            ansHelp &= vbCrLf & "Grid name can be either m or n only."
            ansHelp &= vbCrLf & "See help for examples."

            Dim ans As String = InputBox(ansHelp, "Bulk update")

            If ans = "" Then
                Exit Sub
            End If

            Dim fields() As String = ans.Split(",")
            Dim gridname As String = fields(0)
            Dim colname As String = fields(1)
            Dim valupdate As String = fields(2)
            Dim where As String = fields(3)

            If gridname = "m" Then
                Dim drs() As DataRow = dtMembers.Select(where)
                For Each d As DataRow In drs
                    d(colname) = valupdate
                Next
                ' AcceptChanges commits the edits, so the rows no longer count as modified.
                dtMembers.AcceptChanges()

            ElseIf gridname = "n" Then
                Dim drs() As DataRow = dtNodes.Select(where)
                For Each d As DataRow In drs
                    d(colname) = valupdate
                Next
                dtNodes.AcceptChanges()

            Else
                MessageBox.Show("Invalid option.", "Gridname", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Bulk update error!", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub mnuFrameWizard_Click(sender As Object, e As EventArgs) Handles mnuFrameWizard.Click
        Try

            Dim Xbays, Yfloors As Integer
            Dim Xlen, Yht As Double

            Dim Ans As String = InputBox("Enter number of bays, number of floors (incl. ground), bay width, floor height", "Input", "3,5,5,4")

            Dim b As String() = Ans.Split(",")

            ' The text fields are converted on assignment. A non-numeric field throws, and the
            ' error is shown before anything is cleared.
            Xbays = b(0)
            Yfloors = b(1)
            Xlen = b(2)
            Yht = b(3)

            Dim xloc As Double
            Dim yloc As Double

            Dim node As Integer = 1
            Dim member As Integer = 1

            ClearAll()

            ' populate nodes
            For i = 0 To Xbays
                ' Each line starts again at Y 0 and sits i bay widths along X.
                yloc = 0
                xloc = i * Xlen
                For j = 0 To (Yfloors - 1)
                    dtNodes.Rows.Add(node, xloc, yloc + j * Yht, 1, 1, 1, 0, 0, 0)
                    node += 1
                    ' After node k is added, node holds k+1. The column from k to k+1 is skipped
                    ' when k is a multiple of Yfloors, the top of its line. Example with 5 floors:
                    ' 1-2, 2-3, 3-4 and 4-5 are joined, but 5-6 is not. The member number still
                    ' advances, so member numbers skip at each top node.
                    If Not ((node - 1) Mod Yfloors = 0 And node Mod Yfloors = 1) Then
                        dtMembers.Rows.Add(member, node - 1, node, 1, 1, 1)
                    End If

                    member += 1
                Next
            Next

            ' populate beams
            For i = 2 To (node - 1)
                ' i runs over every node except node 1. At a top node, i is advanced once more, so
                ' the next line's ground node (i+1) gets no beam. Every other node gets a beam to
                ' i+Yfloors while that node exists. Example with 5 floors: beams 2-7 to 5-10, then
                ' node 6 is skipped, then 7-12 follows.
                If i Mod Yfloors = 0 Then ' all rows with column number a multiple of no. of floors , all are columns
                    member += 1
                    If i + Yfloors < node Then dtMembers.Rows.Add(member, i, i + Yfloors, 1, 1, 1)
                    i += 1
                Else
                    If i + Yfloors < node Then
                        member += 1
                        dtMembers.Rows.Add(member, i, i + Yfloors, 1, 1, 1)
                    End If
                End If
            Next


        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error generating frame.", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub mnuAutosize_Click(sender As Object, e As EventArgs) Handles mnuAutosize.Click

        ' Each grid's columns are sized to fit the cells currently displayed.
        dgvNodes.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.DisplayedCells
        dgvMembers.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.DisplayedCells
        dgvOutput.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.DisplayedCells

    End Sub

    Private Sub DefaultToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DefaultToolStripMenuItem.Click
        SetGridFont("Microsoft Sans Serif", 9)
    End Sub

    Private Sub LargerToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LargerToolStripMenuItem.Click
        ' The larger preset uses a fixed-width font at size 11.
        SetGridFont("Courier New", 11)
    End Sub

    Private Sub mnuCopyAbove_Click(sender As Object, e As EventArgs) Handles mnuCopyAbove.Click
        ' Both grids are tried. The one without a current cell, or whose current cell has no row
        ' above it, fails silently inside CopyFromAboveCell.
        CopyFromAboveCell(dgvMembers)
        CopyFromAboveCell(dgvNodes)
    End Sub

    Private Sub mnuShowLog_Click(sender As Object, e As EventArgs) Handles mnuShowLog.Click
        Try
            ' Opens the log written by the last solve, from the current working directory, with
            ' the shell's default program for that file.
            Process.Start("output.log")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error opening output log file.", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub


    Private Sub mnuMemberForces_Click(sender As Object, e As EventArgs) Handles mnuMemberForces.Click


        dtOutput.DefaultView.RowFilter = Nothing  ' in case the filtering was changed

        ' Any type other than frame, including neither option checked, is treated as a truss.
        If rdbFrame.Checked Then
            CalculateMemberForcesFrame()
        Else
            CalculateMemberForcesTruss()
        End If


    End Sub

    Private Sub mnuAddUdl_Click(sender As Object, e As EventArgs) Handles mnuAddUdl.Click
        Try
            If rdbTruss.Checked Then
                MessageBox.Show("UDL is valid for frame only." & vbCrLf & "Truss can carry nodal loads only!", "Unavailable", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            ' Expects the member number, the X load and the Y load separated by commas. Cancelling
            ' or leaving the box empty does nothing. Example: 2,0,-9 splits member 2 with -9 per
            ' unit length in Y.
            Dim Ans As String = InputBox("Enter member, UDL X kN/m, UDL Y kN/m", "", "")
            If Ans = "" Then Exit Sub
            Dim b As String() = Ans.Split(",")
            Dim Mem As Integer = b(0)
            Dim UDLX As Double = b(1)
            Dim UDLY As Double = b(2)

            SplitMember(Mem, UDLX, UDLY)

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error Add UDL", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub dgvNodes_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles dgvNodes.CellValueChanged
        ' Orange marks unsaved edits. Saving, opening, clearing and the example loaders set it
        ' back to green.
        pixSave.BackColor = Color.Orange
    End Sub

    Private Sub dgvMembers_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles dgvMembers.CellValueChanged
        pixSave.BackColor = Color.Orange
    End Sub

    Private Sub txtDesc_TextChanged(sender As Object, e As EventArgs) Handles txtDesc.TextChanged
        ' Changing the description also counts as an unsaved edit.
        pixSave.BackColor = Color.Orange
    End Sub
End Class
