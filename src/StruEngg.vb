Module StruEngg
    Public MaxNodes, MaxMembers As Integer
    Public dtNodes As New DataTable
    Public dtMembers As New DataTable
    Public dtOutput As New DataTable
    Public GlobalStiffnessMatrix(,) As Double
    Public LogFile As System.IO.StreamWriter
    Public FilePath As String

    ''' <summary>
    ''' Each row is joined with commas and ended with CRLF. CStr follows the current culture, so
    ''' where the decimal separator is a comma the values cannot be split back apart.
    ''' </summary>
    Public Sub DebugPrintMatrix(Matrix(,) As Double, Description As String)
        Dim Temp As String
        Dim rowCount As Integer
        Dim columnCount As Integer
        Debug.Print(Description)
        Temp = ""
        For rowCount = 0 To Matrix.GetLength(0) - 1
            For columnCount = 0 To Matrix.GetLength(1) - 1
                If columnCount = Matrix.GetLength(1) - 1 Then
                    Temp = Temp & CStr(Matrix(rowCount, columnCount))
                Else
                    Temp = Temp & CStr(Matrix(rowCount, columnCount)) & ","
                End If
            Next
            Temp = Temp & vbCrLf
        Next
        Debug.Print(Temp)
    End Sub

    Public Sub ShowMatrix(Matrix(,) As Double, Description As String)
        Dim Temp As String
        Dim rowCount As Integer
        Dim columnCount As Integer
        Temp = ""
        For rowCount = 0 To Matrix.GetLength(0) - 1
            For columnCount = 0 To Matrix.GetLength(1) - 1
                If columnCount = Matrix.GetLength(1) - 1 Then
                    Temp = Temp & CStr(Matrix(rowCount, columnCount))
                Else
                    Temp = Temp & CStr(Matrix(rowCount, columnCount)) & ","
                End If
            Next
            Temp = Temp & vbCrLf
        Next
        ' LogFile must already be open; nothing here opens, flushes or closes it. The text already
        ' ends in CRLF, so each matrix is followed by a blank line.
        LogFile.WriteLine(Description)
        LogFile.WriteLine(Temp)
    End Sub

    ''' <summary>
    ''' Returns the stiffness matrix of a truss member in global axes, 4x4 in DOF order Xi, Yi, Xj,
    ''' Yj: EA/L times the outer product of the direction cosines (c, s, -c, -s). With Assemble
    ''' True it is also added into GlobalStiffnessMatrix at DOFs 2n-1 and 2n of both nodes and
    ''' written to the log.
    ''' </summary>
    Public Function MemberStiffnessMatrixTruss(NSt As Integer, NEn As Integer, SX As Double, SY As Double, EX As Double, EY As Double, A As Double, E As Double, Assemble As Boolean) As Double(,)
        Dim Len As Double = ((EX - SX) ^ 2 + (EY - SY) ^ 2) ^ 0.5
        Dim Clx As Double = (EX - SX) / Len
        Dim Cly As Double = (EY - SY) / Len
        Dim dsm(,) As Double = {{Clx, Cly, -Clx, -Cly}}
        Dim k(,) As Double = MatrixMultiply(MatrixTranspose(dsm), MatrixMultiply({{A * E / Len}}, dsm))
        If Assemble Then AddToGlobalStiffnessMatrix(k, {2 * NSt - 1, 2 * NSt, 2 * NEn - 1, 2 * NEn})
        Return k
    End Function

    ''' <summary>
    ''' Returns the stiffness matrix of a plane frame member in global axes, 6x6 in DOF order Xi,
    ''' Yi, rotation i, Xj, Yj, rotation j: the local matrix turned by the rotation T as
    ''' transpose(T)·k·T. With Assemble True it is also added into GlobalStiffnessMatrix at DOFs
    ''' 3n-2, 3n-1 and 3n of both nodes and written to the log.
    ''' </summary>
    Public Function MemberStiffnessMatrixFrame(NSt As Integer, NEn As Integer, SX As Double, SY As Double, EX As Double, EY As Double, A As Double, E As Double, Inertia As Double, Assemble As Boolean) As Double(,)
        Dim Len As Double = ((EX - SX) ^ 2 + (EY - SY) ^ 2) ^ 0.5
        Dim Clx As Double = (EX - SX) / Len
        Dim Cly As Double = (EY - SY) / Len
        Dim k1 As Double = A * E / Len
        Dim k2 As Double = 12 * E * Inertia / Len ^ 3
        Dim k3 As Double = 6 * E * Inertia / Len ^ 2
        Dim k4 As Double = 4 * E * Inertia / Len
        Dim k5 As Double = 2 * E * Inertia / Len
        Dim kLocal(,) As Double = {{k1, 0, 0, -k1, 0, 0},
                                   {0, k2, k3, 0, -k2, k3},
                                   {0, k3, k4, 0, -k3, k5},
                                   {-k1, 0, 0, k1, 0, 0},
                                   {0, -k2, -k3, 0, k2, -k3},
                                   {0, k3, k5, 0, -k3, k4}}
        Dim T(,) As Double = {{Clx, Cly, 0, 0, 0, 0},
                              {-Cly, Clx, 0, 0, 0, 0},
                              {0, 0, 1, 0, 0, 0},
                              {0, 0, 0, Clx, Cly, 0},
                              {0, 0, 0, -Cly, Clx, 0},
                              {0, 0, 0, 0, 0, 1}}
        Dim k(,) As Double = MatrixMultiply(MatrixTranspose(T), MatrixMultiply(kLocal, T))
        If Assemble Then AddToGlobalStiffnessMatrix(k, {3 * NSt - 2, 3 * NSt - 1, 3 * NSt, 3 * NEn - 2, 3 * NEn - 1, 3 * NEn})
        Return k
    End Function

    Private Sub AddToGlobalStiffnessMatrix(k(,) As Double, dofs() As Integer)
        For i = 0 To dofs.Length - 1
            For j = 0 To dofs.Length - 1
                GlobalStiffnessMatrix(dofs(i), dofs(j)) += k(i, j)
            Next
        Next
        ShowMatrix(k, "Member stiffness matrix, DOF " & String.Join(", ", dofs))
    End Sub
End Module
