' The tests of this assembly share one frmMain and one sensor, so they run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' One frmMain, made and shown on its own UI thread as the program starts it: Load selects the
''' stand-in sensor (with one sensor the select dialog closes by itself), initialises it and starts
''' the acquisition thread; Shown runs the preset. The fixture is ready once the preset has run and
''' a first trace has arrived.
''' </summary>
Public Class MainFormFixture
    Implements IDisposable

    Private Const START_TIMEOUT_MS As Integer = 60000
    ' The state register file the program keeps beside its executable
    Private Const INI_FILE_NAME As String = "LB480A_SR.INI"

    Private ReadOnly m_thread As System.Threading.Thread
    Private ReadOnly m_shown As New System.Threading.ManualResetEvent(False)
    Private m_form As design_III.frmMain
    Private m_dismisser As System.Windows.Forms.Timer
    Private m_startError As Exception
    ' Exceptions the form's handlers let out on the UI thread
    Private ReadOnly m_uiErrors As New List(Of Exception)

    Public Sub New()
        ' Every run starts as a fresh install does: the program writes the file anew at Shown.
        System.IO.File.Delete(System.IO.Path.Combine(System.IO.Path.GetDirectoryName(Application.ExecutablePath), INI_FILE_NAME))

        m_thread = New System.Threading.Thread(AddressOf RunForm)
        m_thread.SetApartmentState(System.Threading.ApartmentState.STA)
        m_thread.IsBackground = True
        m_thread.Start()

        If Not m_shown.WaitOne(START_TIMEOUT_MS) Then
            Throw New TimeoutException("frmMain was not shown. " & ErrorText())
        End If
        If m_startError IsNot Nothing Then
            Throw New InvalidOperationException("frmMain did not start.", m_startError)
        End If
        ' Shown disables the form and starts tmrPreset; the preset's tick enables the form again.
        If Not WaitFor(Function() Not m_form.tmrPreset.Enabled AndAlso m_form.Enabled AndAlso m_form.stateIn.Stamp <> 0, START_TIMEOUT_MS) Then
            Throw New TimeoutException("The preset did not run or no trace arrived. " & ErrorText())
        End If
    End Sub

    Public ReadOnly Property Form As design_III.frmMain
        Get
            Return m_form
        End Get
    End Property

    ''' <summary>
    ''' Runs action on the form's UI thread and returns when it is done; its exception is thrown here.
    ''' </summary>
    Public Sub UI(ByVal action As Action)
        m_form.Invoke(action)
    End Sub

    Public Function UI(Of T)(ByVal f As Func(Of T)) As T
        Return CType(m_form.Invoke(f), T)
    End Function

    ''' <summary>
    ''' Polls cond on the UI thread every 50 ms until it holds (True) or timeoutMs have passed (False).
    ''' </summary>
    Public Function WaitFor(ByVal cond As Func(Of Boolean), ByVal timeoutMs As Integer) As Boolean
        Dim until As Date = Now.AddMilliseconds(timeoutMs)

        Do
            If UI(cond) Then Return True
            If Now > until Then Return False
            System.Threading.Thread.Sleep(50)
        Loop
    End Function

    Private Sub RunForm()
        Try
            ' Without a handler an exception in an event handler shows the thread exception
            ' dialog; this one takes the dialog's Continue and keeps the exception.
            AddHandler Application.ThreadException, AddressOf OnThreadException
            m_form = New design_III.frmMain()
            AddHandler m_form.Shown, Sub() m_shown.Set()
            m_dismisser = New System.Windows.Forms.Timer()
            AddHandler m_dismisser.Tick, AddressOf DismissOutOfCal
            m_dismisser.Interval = 100
            m_dismisser.Start()
            Application.Run(m_form)
        Catch ex As Exception
            m_startError = ex
            m_shown.Set()
        Finally
            If m_dismisser IsNot Nothing Then m_dismisser.Dispose()
            RemoveHandler Application.ThreadException, AddressOf OnThreadException
        End Try
    End Sub

    ''' <summary>
    ''' A filter, pole or sweep setting outside the calibrated range brings up the out-of-calibration
    ''' notice as a modal dialog, at the start or later. It is answered as a user does, with OK and
    ''' "do not show again" left checked, so the program does not show it again.
    ''' </summary>
    Private Sub DismissOutOfCal(ByVal sender As Object, ByVal e As EventArgs)
        For Each f As System.Windows.Forms.Form In Application.OpenForms
            If TypeOf f Is design_III.dlgOutOfCal AndAlso f.Visible Then
                CType(f, design_III.dlgOutOfCal).OK_Button.PerformClick()
                Exit For
            End If
        Next
    End Sub

    Private Sub OnThreadException(ByVal sender As Object, ByVal e As System.Threading.ThreadExceptionEventArgs)
        SyncLock m_uiErrors
            m_uiErrors.Add(e.Exception)
        End SyncLock
    End Sub

    Private Function ErrorText() As String
        SyncLock m_uiErrors
            If m_uiErrors.Count = 0 Then Return ""
            Return "First exception on the UI thread: " & m_uiErrors(0).ToString()
        End SyncLock
    End Function

    ''' <summary>
    ''' Closes the form on its thread, which ends the acquisition thread and Application.Run.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If m_form IsNot Nothing AndAlso m_thread.IsAlive Then
            Try
                UI(Sub() m_form.Close())
            Catch ex As InvalidOperationException
                ' The handle is gone: the form has closed already.
            End Try
        End If
        m_thread.Join(10000)
    End Sub

End Class

<CollectionDefinition("MainForm")>
Public Class MainFormCollection
    Implements ICollectionFixture(Of MainFormFixture)
End Class
