Imports Frame_Analysis.StruEngg

''' <summary>View > Model and File > Quit.</summary>
Public Class ViewTests
    <Fact>
    Sub ModelViewDrawsMembersNumbersSupportsAndLoads()
        Ui.Run(Sub()
                   Dim f = Ui.Main()
                   Ui.Click(f.Example1ToolStripMenuItem)
                   ' Opening the model view raises no dialog.
                   Assert.Equal("", Ui.Answer(Sub() Ui.Click(f.mnuViewModel)))
                   Dim draw = Global.Frame_Analysis.My.MyProject.Forms.frmDraw
                   Try
                       Assert.True(draw.Visible)
                       ' Member 3 runs from node 3 (6,5), free and loaded, to node 4 (7,2), a hinge.
                       Assert.Equal({3, 6, 5, 7, 2, 3, 1, 1, 0, 3, 4}, Enumerable.Range(0, 11).Select(Function(c) draw.gDrawing(2, c)))
                       Dim colours As New HashSet(Of Integer)
                       Using shot As New Bitmap(draw.ClientSize.Width, draw.ClientSize.Height)
                           draw.DrawToBitmap(shot, New Rectangle(Point.Empty, shot.Size))
                           Using g = Graphics.FromImage(shot)
                               ' OnPaint is also run on the bitmap's Graphics, so the form's own
                               ' drawing is in the image whatever DrawToBitmap caught.
                               GetType(Control).GetMethod("OnPaint", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(draw, {New PaintEventArgs(g, New Rectangle(Point.Empty, shot.Size))})
                           End Using
                           ' Sampling every second column halves the slow GetPixel calls.
                           For x = 0 To shot.Width - 1 Step 2
                               For y = 0 To shot.Height - 1
                                   colours.Add(shot.GetPixel(x, y).ToArgb())
                               Next
                           Next
                       End Using
                       ' Members, node numbers, member numbers, supports and load circles.
                       Assert.Superset(New HashSet(Of Integer)({Color.Black, Color.Brown, Color.Tomato, Color.Navy, Color.Green}.Select(Function(c) c.ToArgb())), colours)
                   Finally
                       ' Closing matters because Ui.MemberForces reads the last open form, and a
                       ' leftover drawing window would take that place.
                       draw.Close()
                   End Try
               End Sub)
    End Sub

    <Fact>
    Sub QuitEndsTheProgram()
        Ui.Run(Sub()
                   Dim f = Ui.Main()
                   Dim reason As CloseReason = CloseReason.None
                   ' Records the close that Quit asks for, and keeps the window for the other tests.
                   Dim keep As FormClosingEventHandler = Sub(s, e)
                                                             reason = e.CloseReason
                                                             e.Cancel = True
                                                         End Sub
                   AddHandler f.FormClosing, keep
                   Ui.Click(f.mnuQuit)
                   ' The handler cancels every close, so it is removed before other tests run.
                   RemoveHandler f.FormClosing, keep
                   ' Quit asks the whole application to exit, not just this form.
                   Assert.Equal(CloseReason.ApplicationExitCall, reason)
               End Sub)
    End Sub
End Class
