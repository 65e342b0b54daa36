Module MathsCalc
    'Multiply Two Matrix
    Public Function MatrixMultiply(FirstMatrix(,) As Double, SecondMatrix(,) As Double) As Double(,)
        Dim row As Integer
        Dim sum As Double
        Dim r1 As Integer
        Dim c2 As Integer
        Dim col As Integer
        Dim i As Integer
        Dim OutputMatrix(,) As Double
        Dim c1 As Integer
        ' The inner dimension comes only from FirstMatrix. SecondMatrix needs at least c1 rows, or
        ' indexing throws, the message box is shown and the partly filled product is still
        ' returned.
        r1 = FirstMatrix.GetLength(0)
        c1 = FirstMatrix.GetLength(1)
        c2 = SecondMatrix.GetLength(1)
        ReDim OutputMatrix(0 To r1 - 1, 0 To c2 - 1)
        Try
            For row = 0 To (r1 - 1)
                For col = 0 To (c2 - 1)
                    sum = 0
                    For i = 0 To (c1 - 1)
                        sum = sum + FirstMatrix(row, i) * SecondMatrix(i, col)
                    Next i
                    OutputMatrix(row, col) = sum
                Next col
                ' Yields to the message loop once per output row so the form stays responsive on
                ' large systems.
                Application.DoEvents()
            Next row
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error MatrixMultiply", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        Return OutputMatrix
    End Function

    'Transpose of a Matrix
    Public Function MatrixTranspose(InputMatrix(,) As Double) As Double(,)
        Dim m, n As Integer
        Dim k, l As Integer
        Dim OutputMatrix(,) As Double
        m = InputMatrix.GetLength(0)
        n = InputMatrix.GetLength(1)
        ' Rows and columns swap, so a 3 by 2 input gives a 2 by 3 result.
        ReDim OutputMatrix(0 To n - 1, 0 To m - 1)
        Try
            For k = 0 To (m - 1)
                For l = 0 To (n - 1)
                    OutputMatrix(l, k) = InputMatrix(k, l)
                Next l
            Next k
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error MatrixTranspose", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        Return OutputMatrix
    End Function

    'Inverse of a Square Matrix
    Public Function MatrixInverse(InputMatrix(,) As Double) As Double(,)
        Dim m, n As Integer
        Dim p, q As Integer
        Dim r As Integer
        Dim s As Integer
        Dim sum As Double
        Dim Transposed(,) As Double
        Dim Identity(,), Guess(,) As Double
        Dim ProductWithTranspose(,), Residual(,), NextGuess(,), NextResidual(,) As Double
        m = InputMatrix.GetLength(0)
        n = InputMatrix.GetLength(1)
        ReDim Identity(0 To m - 1, 0 To m - 1)
        ReDim Guess(0 To n - 1, 0 To m - 1)
        ReDim NextGuess(0 To n - 1, 0 To m - 1)
        ReDim Residual(0 To m - 1, 0 To m - 1)
        ReDim NextResidual(0 To m - 1, 0 To m - 1)
        Try
            For p = 0 To (m - 1)
                Identity(p, p) = 1.0#
            Next p 'created identity matrix
            Transposed = MatrixTranspose(InputMatrix)
            ProductWithTranspose = MatrixMultiply(InputMatrix, Transposed)
            ' The trace of A times its transpose equals the sum of squares of every entry of A.
            ' Scaling by it keeps the starting guess small enough for the iteration to settle. An
            ' all-zero input makes it zero, and the divisions then give NaN rather than throwing.
            sum = 0
            For p = 0 To (m - 1)
                sum = sum + ProductWithTranspose(p, p)
            Next
            ' Starting guess X = transpose / sum. For A = [[2]], sum = 4, so X = 0.5, already the
            ' exact inverse.
            For p = 0 To (n - 1)
                For q = 0 To (m - 1)
                    Guess(p, q) = Transposed(p, q) / sum
                Next q
            Next p
            ' Residual R = I - A*X for the starting guess; in the 1 by 1 example R = 1 - 4/4 = 0.
            For p = 0 To (m - 1)
                For q = 0 To (m - 1)
                    Residual(p, q) = Identity(p, q) - (ProductWithTranspose(p, q) / sum)
                Next q
            Next p
            ' Each pass sets X to X*(I + R) and then R to I - A*X, which equals R squared, so the
            ' error falls quadratically. The count is fixed at 100 with no early exit.
            For r = 1 To 100
                For p = 0 To (n - 1)
                    For q = 0 To (m - 1)
                        sum = 0
                        For s = 0 To (m - 1)
                            sum = sum + Guess(p, s) * (Identity(s, q) + Residual(s, q))
                        Next s
                        NextGuess(p, q) = sum
                    Next q
                Next p
                For p = 0 To (m - 1)
                    For q = 0 To (m - 1)
                        sum = 0
                        For s = 0 To (n - 1)
                            sum = sum + InputMatrix(p, s) * NextGuess(s, q)
                        Next s
                        NextResidual(p, q) = Identity(p, q) - sum
                    Next q
                Next p
                ' The new X and R are built in NextGuess and NextResidual and copied back only
                ' after both exist, because R is formed from the new X while X was formed from the
                ' old R.
                For p = 0 To (n - 1)
                    For q = 0 To (m - 1)
                        Guess(p, q) = NextGuess(p, q)
                    Next q
                Next p
                For p = 0 To (m - 1)
                    For q = 0 To (m - 1)
                        Residual(p, q) = NextResidual(p, q)
                    Next q
                Next p
                Application.DoEvents()
                ' Runs from 21 to 80 over the 100 passes; the Double is rounded when assigned to
                ' the integer property.
                frmMain.pgbCalc.Value = 20 + (r * 0.6)
            Next r
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error MatrixInverse", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        ' Returns the last X, n by m. No shape check is made, so a non-square input also returns
        ' an n by m array.
        Return NextGuess
    End Function

    'To Get Solution of Simultaneous First Order Linear Equations with 2 Variables
    Public Function SolveLinearEquations(CoeffMatrix(,) As Double, ValueMatrix(,) As Double) As Double(,)
        Dim karray(,) As Double
        Dim Result(,) As Double
        Dim NoOfUnknowns As Integer
        Dim NoOfColumns As Integer
        Dim temp As Double
        Dim p, q, r As Integer
        Try
            ' The coefficients are treated as square: row p is always pivoted on column p.
            NoOfUnknowns = CoeffMatrix.GetUpperBound(0) + 1
            NoOfColumns = CoeffMatrix.GetUpperBound(1) + 1
            ' One more row than there are unknowns; that last row is never written and stays zero.
            ReDim Result(0 To NoOfUnknowns, 0 To 0) '2 variables so 2 rows
            ' Columns 0 to NoOfColumns-1 hold coefficients, NoOfColumns holds the constant, and
            ' NoOfColumns+1 receives each solved unknown.
            ReDim karray(0 To NoOfUnknowns - 1, 0 To NoOfColumns + 1) '2 variables so 2 columns + last constant
            For p = 0 To (NoOfUnknowns - 1)
                For q = 0 To (NoOfColumns - 1)
                    karray(p, q) = CoeffMatrix(p, q)
                Next q
                karray(p, NoOfColumns) = ValueMatrix(p, 0)
            Next p
            ' Here you enter the values stored in CoeffMatrix(). 
            ' In matrix A myst contain your coefficients, ans must contain your equalities.
            For p = 0 To (NoOfUnknowns - 2)
                ' A swap happens only when the pivot is below 1E-5, taking the first lower row
                ' above that limit, not the largest.
                If Math.Abs(karray(p, p)) < +0.00001 Then
                    ' if any diagonal term is zero than SWAP its row with some other row
                    For q = p + 1 To (NoOfUnknowns - 1)
                        If Math.Abs(karray(q, p)) > +0.00001 Then
                            ' SWAP command stores karray(p,k) into temp while storing karray(q,k) into karray(p,k)
                            ' and finally storing value of temp into karray(q,k), this completes the swapping of the rows
                            For r = 0 To NoOfColumns
                                ' The swap covers coefficients and the constant; the solution
                                ' column is still empty here.
                                temp = karray(p, r)
                                karray(p, r) = karray(q, r)
                                karray(q, r) = temp
                            Next r
                            Exit For
                        End If
                    Next q
                End If
                If Math.Abs(karray(p, p)) > (+0.00001) Then
                    ' If the diagonal element is non-zero than elimination can be done 
                    ' it will set the elements below the diagonal element into zeros
                    For q = p + 1 To (NoOfUnknowns - 1)
                        temp = -1 * (karray(q, p) / karray(p, p)) ' IGNORE MINUS sign SO - (karray(q, p) / karray(p, p))
                        ' Columns before p are already zero in both rows, so elimination starts at
                        ' column p.
                        For r = p To NoOfColumns
                            karray(q, r) = karray(q, r) + temp * karray(p, r)
                        Next r
                    Next q
                End If
                Application.DoEvents()
                If NoOfUnknowns > 2 Then
                    ' p ends at NoOfUnknowns-2, so the bar runs 40 to 60; the guard avoids
                    ' dividing by zero with one or two unknowns.
                    frmMain.pgbCalc.Value = 40 + ((p * 20) / (NoOfUnknowns - 2))
                End If
            Next p ' this completes the GAUSS ELIMINATION 
            ' Every diagonal term is tested, against exact zero: a zero pivot with no nonzero
            ' entry below it is left in place. When one is zero, Result comes back all zeros.
            If Enumerable.Range(0, NoOfUnknowns).Any(Function(k) karray(k, k) = 0) Then
                MessageBox.Show("No solution exists!", "SolveLinearEquations", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Else
                ' if the last row consist all zero than No solution 
                ' Performing Back substitution
                ' it will calculate the value of the last unknown by dividing both sides by variable
                ' it will calculate the value of all other variables one after another by putting the value of each variable in the eqn.
                For p = (NoOfUnknowns - 1) To 0 Step -1
                    temp = karray(p, NoOfColumns)
                    For q = (p + 1) To (NoOfUnknowns - 1)
                        ' Rows below p were solved earlier, so their answers already sit in the
                        ' last column; this is why the loop must run from the bottom row up.
                        temp = temp - (karray(p, q) * karray(q, NoOfColumns + 1))
                    Next q
                    karray(p, NoOfColumns + 1) = temp / karray(p, p)
                    Application.DoEvents()
                    If NoOfUnknowns > 1 Then
                        ' p counts down, so this value moves from 80 toward 60.
                        frmMain.pgbCalc.Value = 60 + ((p * 20) / (NoOfUnknowns - 1))
                    End If
                Next p 'iterates one by one from last row to 1st row to calculate each unknown 
                For p = 0 To (NoOfUnknowns - 1)
                    Result(p, 0) = karray(p, NoOfColumns + 1)
                Next p
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error SolveLinearEquations", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        Return Result
    End Function
End Module
