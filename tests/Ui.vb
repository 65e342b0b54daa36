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

    ''' <summary>The program's main window, shown once as the start-up shows it.</summary>
    Public Function Main() As Frame_Analysis.frmMain
        Dim f = Global.Frame_Analysis.My.MyProject.Forms.frmMain
        If Not f.Visible Then
            Environment.CurrentDirectory = AppDomain.CurrentDomain.BaseDirectory
            f.Show()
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
    ''' button captioned button pressed. Returns the dialogs' captions and messages, one a line.
    ''' </summary>
    Public Function Answer(act As Action, Optional input As String = Nothing, Optional button As String = "OK") As String
        Dim seen As New Text.StringBuilder
        Dim t As New System.Windows.Forms.Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms
                                   If f.Modal And f.Visible Then
                                       Dim message = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                                       seen.AppendLine(f.Text & ": " & If(message Is Nothing, "", message.GetValue(f)))
                                       For Each c In Controls(f)
                                           If input IsNot Nothing AndAlso TypeOf c Is TextBox Then c.Text = input
                                       Next
                                       For Each c In Controls(f)
                                           If TypeOf c Is Button AndAlso c.Text.Replace("&", "") = button Then CType(c, Button).PerformClick() : Exit For
                                       Next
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

    Private Iterator Function Controls(parent As Control) As IEnumerable(Of Control)
        For Each c As Control In parent.Controls
            Yield c
            For Each d In Controls(c)
                Yield d
            Next
        Next
    End Function
End Module
