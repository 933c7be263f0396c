' Stand-in for wyDay AutomaticUpdater (wyDay.Controls): a WinForms control with only the members BravoLor uses.
' No update server can be had: ForceCheckForUpdate fetches the address given after -server= in
' wyUpdateCommandline on a background thread and reports, on the UI thread, CheckingFailed
' or UpToDate. It never downloads or installs anything.

Imports StepOn = wyDay.Controls.UpdateStepOn

Namespace Global.wyDay.Controls

    ' DoNothing: the control does not check by itself; only ForceCheckForUpdate checks.
    Public Enum UpdateType
        DoNothing
    End Enum

    Public Enum UpdateStepOn
        [Nothing]
        Checking
        UpdateAvailable
    End Enum

    Public Class BeforeArgs
        Inherits EventArgs
    End Class

    Public Class FailArgs
        Inherits EventArgs
    End Class

    Public Class SuccessArgs
        Inherits EventArgs
    End Class

    Public Delegate Sub BeforeHandler(ByVal sender As Object, ByVal e As BeforeArgs)
    Public Delegate Sub FailHandler(ByVal sender As Object, ByVal e As FailArgs)
    Public Delegate Sub SuccessHandler(ByVal sender As Object, ByVal e As SuccessArgs)

    Public Class AutomaticUpdater
        Inherits System.Windows.Forms.Control
        Implements System.ComponentModel.ISupportInitialize

        ' Download and install steps never happen here, so only CheckingFailed and UpToDate are raised.
        Public Event BeforeDownloading As BeforeHandler
        Public Event BeforeInstalling As BeforeHandler
        Public Event Cancelled As EventHandler
        Public Event CheckingFailed As FailHandler
        Public Event ReadyToBeInstalled As EventHandler
        Public Event UpdateAvailable As EventHandler
        Public Event UpToDate As SuccessHandler

        Public Property ContainerForm As Form
        Public Property GUID As String
        Public Property UpdateType As UpdateType
        Public Property wyUpdateCommandline As String

        Private pKeepHidden As Boolean
        Private pStep As StepOn = StepOn.Nothing
        Private ReadOnly lockObj As New Object
        Private invoker As Control
        Private result As FailArgs        ' Nothing = server answered
        Private resultReady As Boolean

        Public Sub New()
            SetStyle(ControlStyles.SupportsTransparentBackColor, True)
        End Sub

        Public ReadOnly Property UpdateStepOn As UpdateStepOn
            Get
                Return pStep
            End Get
        End Property

        ' While set, the control stays hidden even when shown.
        Public Property KeepHidden As Boolean
            Get
                Return pKeepHidden
            End Get
            Set(ByVal value As Boolean)
                pKeepHidden = value
                If value Then Visible = False
            End Set
        End Property

        Protected Overrides Sub SetVisibleCore(ByVal value As Boolean)
            MyBase.SetVisibleCore(value AndAlso Not pKeepHidden)
        End Sub

        ' The address after -server= (up to the next space; quotes removed), or "" when none is given.
        Private Function ServerAddress() As String
            Dim cmd As String = If(wyUpdateCommandline, "")
            Dim i As Integer = cmd.IndexOf("-server=", StringComparison.OrdinalIgnoreCase)
            If i < 0 Then Return ""
            Dim s As String = cmd.Substring(i + 8).Trim()
            If s.StartsWith("""") Then
                s = s.Substring(1)
                Dim q As Integer = s.IndexOf(""""c)
                Return If(q < 0, s, s.Substring(0, q))
            End If
            Dim sp As Integer = s.IndexOf(" "c)
            Return If(sp < 0, s, s.Substring(0, sp))
        End Function

        ' Starts a check; False when one is already running.
        Public Function ForceCheckForUpdate() As Boolean
            SyncLock lockObj
                If pStep = StepOn.Checking Then Return False
                pStep = StepOn.Checking
                resultReady = False
                result = Nothing
                If invoker IsNot Nothing Then RemoveHandler invoker.HandleCreated, AddressOf InvokerHandleCreated
                invoker = If(ContainerForm, CType(Me, Control))
                ' The form may get its handle only later (e.g. a check started before Load); the result waits for it.
                AddHandler invoker.HandleCreated, AddressOf InvokerHandleCreated
            End SyncLock
            Dim url As String = ServerAddress()
            Dim t As New System.Threading.Thread(Sub() Check(url))
            t.IsBackground = True
            t.Start()
            Return True
        End Function

        Private Sub Check(ByVal url As String)
            Dim fail As FailArgs = Nothing
            Try
                If url = "" Then Throw New InvalidOperationException("No update server is given (-server= in wyUpdateCommandline).")
                Dim req As System.Net.WebRequest = System.Net.WebRequest.Create(url)
                req.Timeout = 5000
                req.GetResponse().Close()      ' an answer is enough: nothing is read or installed
            Catch
                fail = New FailArgs()
            End Try
            SyncLock lockObj
                result = fail
                resultReady = True
            End SyncLock
            Deliver()
        End Sub

        Private Sub InvokerHandleCreated(ByVal sender As Object, ByVal e As EventArgs)
            Deliver()
        End Sub

        ' Hands the result to the UI thread once both the result and a window handle are there.
        Private Sub Deliver()
            SyncLock lockObj
                If Not resultReady OrElse invoker Is Nothing OrElse Not invoker.IsHandleCreated Then Return
                Dim fail As FailArgs = result
                Dim target As Control = invoker
                resultReady = False
                Try
                    invoker.BeginInvoke(New MethodInvoker(Sub() RaiseResult(target, fail)))
                Catch ex As InvalidOperationException
                    pStep = StepOn.Nothing      ' the form went away meanwhile
                End Try
            End SyncLock
        End Sub

        Private Sub RaiseResult(ByVal target As Control, ByVal fail As FailArgs)
            RemoveHandler target.HandleCreated, AddressOf InvokerHandleCreated
            pStep = StepOn.Nothing
            If fail IsNot Nothing Then
                RaiseEvent CheckingFailed(Me, fail)
            Else
                RaiseEvent UpToDate(Me, New SuccessArgs())
            End If
        End Sub

        ' Nothing is ever downloaded by this stand-in, so there is nothing to install.
        Public Sub InstallNow()
        End Sub

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
