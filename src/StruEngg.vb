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
End Module
