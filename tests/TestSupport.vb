Imports System.Collections.Concurrent
Imports System.Reflection
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' What the tests share: one UI thread for every form (My.Forms keeps one main form per thread, and
' the program's code reaches it there), and a way to answer the modal dialogs
' and message boxes the code under test opens.
Public Module TestSupport
    Private ReadOnly Work As New BlockingCollection(Of Action)
    Private ReadOnly UiThread As Thread = StartUiThread()

    Private Aborting As Boolean

    Private Function StartUiThread() As Thread
        Dim t As New Thread(Sub()
                                ' Closes the dialogs a timed-out test left open, so the next test
                                ' finds the UI thread free.
                                Dim watchdog As New System.Windows.Forms.Timer With {.Interval = 500}
                                AddHandler watchdog.Tick, Sub()
                                                              If Not Aborting Then Return
                                                              For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                                                  If f.Modal Then f.Close()
                                                              Next
                                                          End Sub
                                watchdog.Start()
                                For Each item As Action In Work.GetConsumingEnumerable()
                                    item()
                                Next
                            End Sub) With {.IsBackground = True}
        t.SetApartmentState(ApartmentState.STA)
        t.Start()
        Return t
    End Function

    ''' <summary>
    ''' Runs action on the UI thread and waits for it (two minutes at most); an exception it throws
    ''' is thrown here.
    ''' </summary>
    Public Sub OnUi(ByVal action As Action)
        Dim failure As Exception = Nothing
        Dim done As New ManualResetEventSlim()
        Work.Add(Sub()
                     Try
                         action()
                     Catch ex As Exception
                         failure = ex
                     Finally
                         done.Set()
                     End Try
                 End Sub)
        If Not done.Wait(TimeSpan.FromMinutes(2)) Then
            Aborting = True
            done.Wait(TimeSpan.FromSeconds(30))
            Aborting = False
            Throw New TimeoutException("The UI thread did not finish.")
        End If
        If failure IsNot Nothing Then Throw New TargetInvocationException(failure.Message, failure)
    End Sub

    ''' <summary>
    ''' Runs action (on the UI thread, inside OnUi). Each modal form or message box that opens
    ''' meanwhile is handed to answer, which fills it and closes it; without answer it is closed.
    ''' Each is disposed once action returns. Returns what each one said: a message box's message,
    ''' any other form's caption.
    ''' </summary>
    Public Function Answering(ByVal action As Action, Optional ByVal answer As Action(Of Form) = Nothing) As List(Of String)
        Dim seen As New List(Of String)
        Dim handled As New HashSet(Of Form)
        Dim ticker As New System.Windows.Forms.Timer With {.Interval = 100}
        AddHandler ticker.Tick, Sub()
                                    For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                        If f.Modal AndAlso f.Visible AndAlso handled.Add(f) Then
                                            seen.Add(MessageOf(f))
                                            If answer Is Nothing Then f.Close() Else answer(f)
                                        End If
                                    Next
                                End Sub
        ticker.Start()
        Try
            action()
        Finally
            ticker.Stop()
            ticker.Dispose()
            ' A dialog left to the finalizer takes Mono down when it detaches from its owner there.
            For Each f As Form In handled
                If Not f.IsDisposed Then f.Dispose()
            Next
        End Try
        Return seen
    End Function

    ''' <summary>
    ''' The message of a message box (Mono keeps it in a private field), or a form's caption.
    ''' </summary>
    Public Function MessageOf(ByVal f As Form) As String
        Dim field As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        Return If(field IsNot Nothing, CStr(field.GetValue(f)), f.Text)
    End Function

    ''' <summary>
    ''' The main window as My.Application creates it, shown and loaded (call inside OnUi); the
    ''' engine stand-in is found next to the tests.
    ''' </summary>
    Public Function ShowMainForm(Optional ByVal answer As Action(Of Form) = Nothing) As Global.SDFviewer.MainForm
        Environment.CurrentDirectory = Path.GetDirectoryName(GetType(TestSupport).Assembly.Location)
        ' A failed open clears the engine paths (the program's own error path); each start points
        ' them at the stand-in again, as a fresh machine has them.
        With Global.SDFviewer.My.MySettings.Default
            If .asm40Loc = String.Empty Then .asm40Loc = "System.Data.SqlServerCe.dll"
            If .asm35Loc = String.Empty Then .asm35Loc = "System.Data.SqlServerCe.dll"
        End With
        Dim main As Global.SDFviewer.MainForm = Global.SDFviewer.My.MyProject.Forms.MainForm
        Answering(Sub()
                      main.Show()
                      Application.DoEvents()
                  End Sub, answer)
        Return main
    End Function

    ''' <summary>
    ''' Closes the main window so the next ShowMainForm makes a new one.
    ''' </summary>
    Public Sub CloseMainForm()
        Answering(Sub() Global.SDFviewer.My.MyProject.Forms.MainForm.Close())
        Global.SDFviewer.My.MyProject.Forms.MainForm = Nothing
    End Sub

    ''' <summary>
    ''' Runs the main window's handler of that name as its control would.
    ''' </summary>
    Public Sub RunHandler(ByVal main As Global.SDFviewer.MainForm, ByVal name As String)
        GetType(Global.SDFviewer.MainForm).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).
            Invoke(main, New Object() {main, EventArgs.Empty})
    End Sub

    ''' <summary>
    ''' Runs action on a later tick of the UI thread once ready() holds (checked every 100 ms).
    ''' </summary>
    Public Sub WhenReady(ByVal ready As Func(Of Boolean), ByVal action As Action)
        Dim timer As New System.Windows.Forms.Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   If ready() Then
                                       timer.Stop()
                                       timer.Dispose()
                                       action()
                                   End If
                               End Sub
        timer.Start()
    End Sub

    ''' <summary>
    ''' Mono's file dialogs are forms of their own: true when f is the one dialog shows.
    ''' </summary>
    Public Function IsFormOf(ByVal dialog As FileDialog, ByVal f As Form) As Boolean
        Return f Is GetType(FileDialog).GetField("form", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(dialog)
    End Function

    ''' <summary>
    ''' Types the file name into Mono's file dialog and presses its Open/Save button.
    ''' </summary>
    Public Sub ChooseFile(ByVal dialog As FileDialog, ByVal fileName As String)
        Dim flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance
        DirectCast(GetType(FileDialog).GetField("fileNameComboBox", flags).GetValue(dialog), ComboBox).Text = fileName
        DirectCast(GetType(FileDialog).GetField("openSaveButton", flags).GetValue(dialog), Button).PerformClick()
    End Sub
End Module
