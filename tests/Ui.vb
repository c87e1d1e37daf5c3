Imports System.Collections.Concurrent
Imports System.Reflection
Imports System.Runtime.ExceptionServices
Imports System.Threading
Imports KMLFeatureExtractor.My

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs the tests' form work on one thread, as the program runs it: Mono's Windows Forms keeps each
''' window on the thread that made it. Message boxes and other modal dialogs that open meanwhile
''' are answered by a timer of the test, never by a change to the program.
''' </summary>
Friend Module Ui
    Private ReadOnly mWork As New BlockingCollection(Of Action)
    Private ReadOnly mThread As Thread = StartThread()

    Private Function StartThread() As Thread
        Dim t As New Thread(Sub()
                                For Each work As Action In mWork.GetConsumingEnumerable()
                                    work()
                                Next
                            End Sub)
        t.IsBackground = True
        t.SetApartmentState(ApartmentState.STA)
        t.Start()
        Return t
    End Function

    ''' <summary>The program's default main form, as My.Forms gives it.</summary>
    Public ReadOnly Property Main As frmMain
        Get
            Return MyProject.Forms.frmMain
        End Get
    End Property

    Public ReadOnly Property Viewer As frmMapViewer
        Get
            Return MyProject.Forms.frmMapViewer
        End Get
    End Property

    ''' <summary>Runs the action on the forms' thread and waits; its exception is thrown here.</summary>
    Public Sub Run(ByVal action As Action)
        Dim failure As ExceptionDispatchInfo = Nothing
        Using done As New ManualResetEventSlim
            mWork.Add(Sub()
                          Try
                              action()
                          Catch ex As Exception
                              failure = ExceptionDispatchInfo.Capture(ex)
                          Finally
                              done.Set()
                          End Try
                      End Sub)
            done.Wait()
        End Using
        If failure IsNot Nothing Then failure.Throw()
    End Sub

    ''' <summary>
    ''' Runs the action while each message box that opens is answered with the next of the
    ''' answers (a button's text; "OK" once they run out) and each other modal form is handed to
    ''' onDialog. Returns the message boxes seen, each as "caption: text".
    ''' </summary>
    Public Function Drive(ByVal action As Action, ByVal answers() As String, Optional ByVal onDialog As Action(Of Form) = Nothing) As List(Of String)
        Dim seen As New List(Of String)
        Run(Sub()
                Dim handled As New HashSet(Of Form)
                Dim timer As New Windows.Forms.Timer With {.Interval = 50}
                AddHandler timer.Tick,
                    Sub()
                        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                            If Not f.Modal OrElse Not f.Visible OrElse Not handled.Add(f) Then Continue For
                            Dim dlg As Form = f
                            If dlg.GetType().FullName = "System.Windows.Forms.MessageBox+MessageBoxForm" Then
                                Dim text As Object = dlg.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(dlg)
                                Dim answer As String = If(seen.Count < answers.Length, answers(seen.Count), "OK")
                                seen.Add(dlg.Text & ": " & CStr(text))
                                Dim buttons As List(Of Button) = dlg.Controls.OfType(Of Button)().ToList()
                                Dim btn As Button = If(buttons.Find(Function(b) b.Text = answer), buttons.Last())
                                dlg.BeginInvoke(New MethodInvoker(AddressOf btn.PerformClick))
                            ElseIf onDialog IsNot Nothing Then
                                dlg.BeginInvoke(New MethodInvoker(Sub() onDialog(dlg)))
                            End If
                        Next
                    End Sub
                timer.Start()
                Try
                    action()
                Finally
                    timer.Dispose()
                End Try
            End Sub)
        Return seen
    End Function

    ''' <summary>Raises a control's event as a person's click does, e.g. Raise(box, "OnClick").</summary>
    Public Sub Raise(ByVal ctl As Control, ByVal sOnEvent As String)
        ctl.GetType().GetMethod(sOnEvent, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(ctl, {EventArgs.Empty})
    End Sub

    ''' <summary>Shows the default main form with a file and both types on 2D.</summary>
    Public Sub Prepare(ByVal sFile As String)
        Run(Sub()
                Main.Show()
                Main.cboPlyType.SelectedIndex = 1
                Main.cboPntType.SelectedIndex = 1
                Main.chkDoPlyMapVis.Checked = False
                Main.chkDoPntMapVis.Checked = False
                Main.txtKMLFile.Text = sFile
            End Sub)
    End Sub

    ''' <summary>Presses "Convert to Shapefile" and answers the message boxes; returns them.</summary>
    Public Function Convert(ByVal ParamArray answers() As String) As List(Of String)
        Return Drive(Sub() Main.btnConvertKML.PerformClick(), answers)
    End Function
End Module
