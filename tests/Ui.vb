Imports System.Collections.Concurrent
Imports System.Runtime.ExceptionServices
Imports System.Threading

''' <summary>
''' Runs every test on one thread, as the program runs on one: the default form instances
''' (My.Forms) belong to the thread that made them. Modal dialogs are answered from a timer.
''' </summary>
Module Ui
    Private ReadOnly Work As New BlockingCollection(Of Action)
    Private ReadOnly Worker As Thread = StartWorker()

    Private Function StartWorker() As Thread
        Dim t As New Thread(Sub()
                                For Each a In Work.GetConsumingEnumerable()
                                    a()
                                Next
                            End Sub)
        t.SetApartmentState(ApartmentState.STA)
        t.IsBackground = True
        t.Start()
        Return t
    End Function

    Public Sub Run(test As Action)
        Dim failure As ExceptionDispatchInfo = Nothing
        Using done As New ManualResetEventSlim
            Work.Add(Sub()
                         Try
                             test()
                         Catch ex As Exception
                             failure = ExceptionDispatchInfo.Capture(ex)
                         End Try
                         done.Set()
                     End Sub)
            If Not done.Wait(TimeSpan.FromMinutes(2)) Then Throw New TimeoutException("Test did not end.")
        End Using
        If failure IsNot Nothing Then failure.Throw()
    End Sub

    ''' <summary>The status bar texts as the main window's Load left them.</summary>
    Public StatusAtStart As String

    ''' <summary>The program's main window, shown once as the start-up shows it.</summary>
    Public Function Main() As Frame_Analysis.frmMain
        Dim f = Global.Frame_Analysis.My.MyProject.Forms.frmMain
        If Not f.Visible Then
            Environment.CurrentDirectory = AppDomain.CurrentDomain.BaseDirectory
            f.Show()
            StatusAtStart = f.ToolStripStatusLabel1.Text & " " & f.ToolStripStatusLabel2.Text
        End If
        Application.DoEvents()
        Return f
    End Function

    ''' <summary>Clicks a menu item and lets the message loop run, as a user's click does.</summary>
    Public Sub Click(item As ToolStripItem)
        item.PerformClick()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Runs act; each modal dialog it opens gets input typed into its text box, if given, and its
    ''' button captioned button (or else its first) pressed. Returns the dialogs' captions and
    ''' messages, one a line.
    ''' </summary>
    Public Function Answer(act As Action, Optional input As String = Nothing, Optional button As String = "OK") As String
        Dim seen As New Text.StringBuilder
        Dim t As New System.Windows.Forms.Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms
                                   If f.Modal And f.Visible Then
                                       Dim message = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                                       seen.AppendLine(f.Text & ": " & If(message Is Nothing, "", message.GetValue(f)) & String.Concat(Controls(f).OfType(Of Label).Select(Function(c) " " & c.Text)))
                                       ' The text box of an input box, or the empty file name box of a file dialog.
                                       Dim box = Controls(f).FirstOrDefault(Function(c) c.GetType() Is GetType(TextBox) OrElse (c.GetType() Is GetType(ComboBox) AndAlso c.Text = ""))
                                       If input IsNot Nothing AndAlso box IsNot Nothing Then box.Text = input
                                       Dim buttons = Controls(f).OfType(Of Button)()
                                       Dim press = If(buttons.FirstOrDefault(Function(c) c.Text.Replace("&", "") = button), buttons.First())
                                       ' Pressed after this tick, so that a dialog it opens is answered by the next.
                                       f.BeginInvoke(New MethodInvoker(AddressOf press.PerformClick))
                                       Exit For
                                   End If
                               Next
                           End Sub
        t.Start()
        Try
            act()
            Application.DoEvents()
        Finally
            t.Stop()
        End Try
        Return seen.ToString()
    End Function

    ''' <summary>Presses keys in a grid, as the user does with focus in it: a shortcut goes to
    ''' the menus, other keys to the grid.</summary>
    Public Sub Key(dgv As DataGridView, keys As Keys)
        Dim flags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        Dim msg As New Message With {.Msg = &H100, .HWnd = dgv.Handle}
        If Not GetType(Control).GetMethod("ProcessCmdKey", flags).Invoke(dgv, {msg, keys}) Then
            GetType(DataGridView).GetMethod("OnKeyDown", flags).Invoke(dgv, {New KeyEventArgs(keys)})
        End If
        Application.DoEvents()
    End Sub

    ''' <summary>Copies text and pastes it into a grid with Ctrl+V.</summary>
    Public Sub Paste(dgv As DataGridView, text As String)
        Clipboard.SetText(text)
        Key(dgv, Keys.Control Or Keys.V)
    End Sub

    ''' <summary>The colour that the screen shows at the middle of a control.</summary>
    Public Function ScreenColor(c As Control) As Color
        Application.DoEvents()
        Using shot As New Bitmap(1, 1), g = Graphics.FromImage(shot)
            g.CopyFromScreen(c.PointToScreen(New Point(c.Width \ 2, c.Height \ 2)), Point.Empty, New Size(1, 1))
            Return shot.GetPixel(0, 0)
        End Using
    End Function

    ''' <summary>One row of tab-separated values, as a spreadsheet copies it.</summary>
    Public Function Tabbed(ParamArray values() As Object) As String
        Return String.Join(vbTab, values)
    End Function

    ''' <summary>The table shown by the member forces window, the last window opened.</summary>
    Public Function MemberForces() As DataTable
        Dim f = Application.OpenForms(Application.OpenForms.Count - 1)
        Return CType(Controls(f).OfType(Of DataGridView).Single().DataSource, DataTable)
    End Function

    ''' <summary>A table's rows as text, to compare whole tables.</summary>
    Public Function Table(dt As DataTable) As String
        Return String.Join(";", dt.Rows.Cast(Of DataRow).Select(Function(r) String.Join(",", r.ItemArray)))
    End Function

    ''' <summary>Force/Moment of the Result grid's row for a DOF.</summary>
    Public Function Force(dof As Integer) As Double
        Return Frame_Analysis.StruEngg.dtOutput.Rows(dof)("Force/Moment")
    End Function

    Private Iterator Function Controls(parent As Control) As IEnumerable(Of Control)
        For Each c As Control In parent.Controls
            Yield c
            For Each d In Controls(c)
                Yield d
            Next
        Next
    End Function
End Module
