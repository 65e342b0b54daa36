''' <summary>
''' Shows a scaled picture of the structural model held in frmMain's member and node grids. On Load,
''' each member row is joined with its start and end node rows into one row of gDrawing: the member
''' number, both end coordinates, a support code and a joint-load flag for each end, and both node
''' numbers. Paint then finds the coordinate extents and picks a single scale so the model fits 80%
''' of the canvas. It draws each member as a line with its number, node numbers, support markers and
''' load circles. Paint relies on Load having filled gDrawing, and any exception in either handler
''' closes the form and shows the message.
''' </summary>
Public Class frmDraw

    ''' <summary>
    ''' One row per member with 11 columns. Columns 0 to 4 hold the member number, start x,y and end
    ''' x,y. Columns 5 and 6 hold the start and end support codes, 7 and 8 the start and end load
    ''' flags, and 9 and 10 the start and end node numbers.
    ''' </summary>
    Public gDrawing(,) As Double
    ''' <summary>
    ''' Sets the form size and is the pixel span that Paint scales coordinates into.
    ''' </summary>
    Private gCanvasWidth As Integer = 1000
    Private gCanvasHeight As Integer = 1000


    Private Sub frmDraw_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Me.Width = gCanvasWidth
            Me.Height = gCanvasHeight
            Me.BackColor = Color.White
            Me.Text = "Model view, ⬛/⚫/⭕ = fixed/hinge/roller support, green ⭕ = joint load"
            ' The last row of the members grid is not counted, and the loop below reads rows 0 to
            ' Count-2 only.
            Dim vNoMembers As Integer = frmMain.dgvMembers.Rows.Count - 1
            Dim vMemberIndex As Integer
            Dim vStartingNodeIndex As Integer
            Dim vEndingNodeIndex As Integer
            ' Makes vNoMembers+1 rows, one more than the loop fills. For example, a grid Count of
            ' 4 gives 4 array rows, but only rows 0 to 2 get filled. Row 3 stays all zero, and
            ' Paint skips it when drawing.
            ReDim gDrawing(vNoMembers, 10)
            For i As Integer = 0 To frmMain.dgvMembers.Rows.Count - 2
                ' Member cells are read by column header, while node cells below are read by
                ' position.
                vMemberIndex = frmMain.dgvMembers.Rows(i).Cells("Member #").Value
                vStartingNodeIndex = frmMain.dgvMembers.Rows(i).Cells("Start Node #").Value
                ' Scans every node row. If several rows match, the last one wins. If none matches,
                ' the row keeps zeros, so that end is drawn at the origin with support code 0, a
                ' filled square.
                For Each row As Object In frmMain.dgvNodes.Rows
                    If row.cells(0).value = vStartingNodeIndex Then
                        gDrawing(i, 0) = vMemberIndex
                        gDrawing(i, 1) = row.cells(1).value
                        gDrawing(i, 2) = row.cells(2).value
                        ' The sum of node columns 3 to 5 becomes the support code that picks the
                        ' marker in Paint.
                        gDrawing(i, 5) = row.cells(3).value + row.cells(4).value + row.cells(5).value
                        ' Any nonzero value in node columns 6 to 8 marks the end as loaded.
                        If Math.Abs(row.cells(6).value) > 0 Or Math.Abs(row.cells(7).value) > 0 Or Math.Abs(row.cells(8).value) > 0 Then gDrawing(i, 7) = 1
                        gDrawing(i, 9) = row.cells(0).value
                    End If
                Next
                vEndingNodeIndex = frmMain.dgvMembers.Rows(i).Cells("End Node #").Value
                For Each row As Object In frmMain.dgvNodes.Rows
                    If row.cells(0).value = vEndingNodeIndex Then
                        gDrawing(i, 3) = row.cells(1).value
                        gDrawing(i, 4) = row.cells(2).value
                        gDrawing(i, 6) = row.cells(3).value + row.cells(4).value + row.cells(5).value
                        If Math.Abs(row.cells(6).value) > 0 Or Math.Abs(row.cells(7).value) > 0 Or Math.Abs(row.cells(8).value) > 0 Then gDrawing(i, 8) = 1
                        gDrawing(i, 10) = row.cells(0).value
                    End If
                Next
            Next
        Catch ex As Exception
            ' The form is closed first, and the error message is shown afterwards.
            Me.Close()
            MessageBox.Show(ex.Message, "Error opening model view", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub


    Private Sub frmDraw_Paint(sender As Object, e As PaintEventArgs) Handles MyBase.Paint
        Try
            ' Only 80% of each canvas side is used for the model. Screen y is measured down from
            ' 800 px, so larger y values are drawn higher.
            Dim vMaxHwRatio As Double = 0.8 '80% from bottom
            Dim vGraphics As Graphics = e.Graphics
            Dim vPen As Pen = New Pen(Color.Black, 3)
            Dim vFontBrush As SolidBrush = New SolidBrush(Color.Brown)
            Dim vNodeBrush As SolidBrush = New SolidBrush(Color.Tomato)
            Dim vSupportBrush As SolidBrush = New SolidBrush(Color.Navy)
            Dim vLoadPen As Pen = New Pen(Color.Green, 3)
            Dim vSupportPen As Pen = New Pen(Color.Navy, 2)
            ' The extents start at 0, so the origin always lies inside the range, even when every
            ' coordinate is positive.
            Dim vMinX As Double
            Dim vMinY As Double
            Dim vMaxX As Double
            Dim vMaxY As Double
            Dim vMinSideFactor As Double
            ' These indices name the gDrawing columns that Load fills.
            Dim vStartingPointIndex As Integer = 1
            Dim vEndingPointIndex As Integer = 3
            Dim vID As Integer = 0
            Dim vStartingSupport As Integer = 5
            Dim vEndingSupport As Integer = 6
            Dim vStartingJointLoad As Integer = 7
            Dim vEndingJointLoad As Integer = 8
            Dim vNodeBefore As Integer = 9
            Dim vNodeAfter As Integer = 10
            Dim vFont As Font = New Font("Arial", 10, FontStyle.Bold)
            Dim vStringFormat As StringFormat = New StringFormat(StringFormatFlags.NoWrap)
            ' All points are shifted 50 px right and down, away from the form edge.
            Dim vOffset As Integer = 50
            Dim vOffsetSize As New Size(vOffset, vOffset)
            For i As Integer = 0 To gDrawing.GetLength(0) - 1
                ' Either endpoint below the current minimum sets the minimum to the smaller
                ' endpoint. The same pattern tracks the other three extents.
                If (gDrawing(i, vStartingPointIndex) < vMinX) Or (gDrawing(i, vEndingPointIndex) < vMinX) Then vMinX = Math.Min(gDrawing(i, vStartingPointIndex), gDrawing(i, vEndingPointIndex))
                If (gDrawing(i, vStartingPointIndex + 1) < vMinY) Or (gDrawing(i, vEndingPointIndex + 1) < vMinY) Then vMinY = Math.Min(gDrawing(i, vStartingPointIndex + 1), gDrawing(i, vEndingPointIndex + 1))
                If (gDrawing(i, vStartingPointIndex) > vMaxX) Or (gDrawing(i, vEndingPointIndex) > vMaxX) Then vMaxX = Math.Max(gDrawing(i, vStartingPointIndex), gDrawing(i, vEndingPointIndex))
                If (gDrawing(i, vStartingPointIndex + 1) > vMaxY) Or (gDrawing(i, vEndingPointIndex + 1) > vMaxY) Then vMaxY = Math.Max(gDrawing(i, vStartingPointIndex + 1), gDrawing(i, vEndingPointIndex + 1))
            Next
            ' Screen points are coordinate × factor, and the drawing is then shifted by the
            ' minimum, so negative coordinates stay on the canvas. For example, with x 0..10 and
            ' y 0..5: X factor 80, Y factor 160, so 80 is used. A point at (10,5) then maps to
            ' (800, 800-400=400), plus the 50 px shift, giving (850,450). A zero span gives an
            ' infinite factor, because Double division does not throw.
            Dim vMinSideFactorX As Double = gCanvasWidth * vMaxHwRatio / (vMaxX - vMinX)
            Dim vMinSideFactorY As Double = gCanvasHeight * vMaxHwRatio / (vMaxY - vMinY)
            vMinSideFactor = Math.Min(vMinSideFactorX, vMinSideFactorY)
            ' A negative minimum x moves the drawing right. A negative minimum y moves it up,
            ' which undoes the flip below the 800 px baseline.
            vGraphics.TranslateTransform(-vMinX * vMinSideFactor, vMinY * vMinSideFactor)
            ' Stops one row early, which skips the all-zero row that Load leaves at the end.
            For i As Integer = 0 To gDrawing.GetLength(0) - 2
                ' Doubles are rounded to Integer when the Point is built.
                Dim vStartingPoint As Point = New Point(gDrawing(i, vStartingPointIndex) * vMinSideFactor, gCanvasHeight * vMaxHwRatio - gDrawing(i, vStartingPointIndex + 1) * vMinSideFactor)
                Dim vEndingPoint As Point = New Point(gDrawing(i, vEndingPointIndex) * vMinSideFactor, gCanvasHeight * vMaxHwRatio - gDrawing(i, vEndingPointIndex + 1) * vMinSideFactor)
                vGraphics.DrawLine(vPen, vStartingPoint + vOffsetSize, vEndingPoint + vOffsetSize)

                Dim vMidX As Double = (vStartingPoint.X + vEndingPoint.X) / 2
                Dim vMidY As Double = (vStartingPoint.Y + vEndingPoint.Y) / 2
                Dim MidPoint As Point = New Point(vMidX, vMidY)

                ' The member number sits 5 px right of the line's midpoint.
                vGraphics.DrawString(gDrawing(i, vID), vFont, vNodeBrush, MidPoint + vOffsetSize + New Size(5, 0), vStringFormat)

                ' Code 0 draws a filled square, 1 a filled circle and 2 an outlined circle. Any
                ' other sum draws no marker.
                If gDrawing(i, vStartingSupport) = 0 Then
                    ' The 10 px marker is centred horizontally on the node. It has no -5 in y, so
                    ' it hangs just below the node.
                    vGraphics.FillRectangle(vSupportBrush, New Rectangle(gDrawing(i, vStartingPointIndex) * vMinSideFactor + vOffset - 5, gCanvasHeight * vMaxHwRatio - gDrawing(i, vStartingPointIndex + 1) * vMinSideFactor + vOffset, 10, 10))
                ElseIf gDrawing(i, vStartingSupport) = 1 Then
                    vGraphics.FillEllipse(vSupportBrush, New Rectangle(gDrawing(i, vStartingPointIndex) * vMinSideFactor + vOffset - 5, gCanvasHeight * vMaxHwRatio - gDrawing(i, vStartingPointIndex + 1) * vMinSideFactor + vOffset, 10, 10))
                ElseIf gDrawing(i, vStartingSupport) = 2 Then
                    vGraphics.DrawEllipse(vSupportPen, New Rectangle(gDrawing(i, vStartingPointIndex) * vMinSideFactor + vOffset - 5, gCanvasHeight * vMaxHwRatio - gDrawing(i, vStartingPointIndex + 1) * vMinSideFactor + vOffset, 10, 10))
                Else
                End If

                ' The end node gets the same marker rules, using the end support code.
                If gDrawing(i, vEndingSupport) = 0 Then
                    vGraphics.FillRectangle(vSupportBrush, New Rectangle(gDrawing(i, vEndingPointIndex) * vMinSideFactor + vOffset - 5, gCanvasHeight * vMaxHwRatio - gDrawing(i, vEndingPointIndex + 1) * vMinSideFactor + vOffset, 10, 10))
                ElseIf gDrawing(i, vEndingSupport) = 1 Then
                    vGraphics.FillEllipse(vSupportBrush, New Rectangle(gDrawing(i, vEndingPointIndex) * vMinSideFactor + vOffset - 5, gCanvasHeight * vMaxHwRatio - gDrawing(i, vEndingPointIndex + 1) * vMinSideFactor + vOffset, 10, 10))
                ElseIf gDrawing(i, vEndingSupport) = 2 Then
                    vGraphics.DrawEllipse(vSupportPen, New Rectangle(gDrawing(i, vEndingPointIndex) * vMinSideFactor + vOffset - 5, gCanvasHeight * vMaxHwRatio - gDrawing(i, vEndingPointIndex + 1) * vMinSideFactor + vOffset, 10, 10))
                Else
                End If

                ' Both load flags use the green pen. The -5 in y centres the circle on the node.
                If gDrawing(i, vStartingJointLoad) = 1 Then
                    vGraphics.DrawEllipse(vLoadPen, New Rectangle(gDrawing(i, vStartingPointIndex) * vMinSideFactor + vOffset - 5, gCanvasHeight * vMaxHwRatio - gDrawing(i, vStartingPointIndex + 1) * vMinSideFactor + vOffset - 5, 10, 10))
                End If

                If gDrawing(i, vEndingJointLoad) = 1 Then
                    vGraphics.DrawEllipse(vLoadPen, New Rectangle(gDrawing(i, vEndingPointIndex) * vMinSideFactor + vOffset - 5, gCanvasHeight * vMaxHwRatio - gDrawing(i, vEndingPointIndex + 1) * vMinSideFactor + vOffset - 5, 10, 10))
                End If

                ' Node numbers sit 5 px right of each end. A node shared by several members is
                ' drawn again at the same spot for each of them.
                vGraphics.DrawString(gDrawing(i, vNodeBefore), vFont, vFontBrush, vStartingPoint + vOffsetSize + New Size(5, 0), vStringFormat)
                vGraphics.DrawString(gDrawing(i, vNodeAfter), vFont, vFontBrush, vEndingPoint + vOffsetSize + New Size(5, 0), vStringFormat)
            Next
            ' Disposes only the pens, brushes, font and format created here. The Graphics comes
            ' from the Paint event and stays open.
            For Each d As IDisposable In New IDisposable() {vPen, vFontBrush, vNodeBrush, vSupportBrush, vLoadPen, vSupportPen, vFont, vStringFormat}
                d.Dispose()
            Next
        Catch ex As Exception
            ' As in Load, the form is closed before the message box appears.
            Me.Close()
            MessageBox.Show(ex.Message, "Error drawing model view", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub


End Class
