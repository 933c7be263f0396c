''' <summary>
''' Startup screen that runs an update check on load and, when Panel1 is clicked, makes sure the
''' program and database versions match before opening Osnovni. CheckUpdate disables Panel1 and
''' shows a wait cursor, and the updater events re-enable Panel1 and restore the cursor depending on
''' the outcome. checkFail is set by a failed check and read when an update is reported. On start,
''' CheckVersion compares the assembly version with the database version, runs an external database
''' update tool if needed, and returns a code that PreveriVerzijoZaStart turns into go or stop.
''' </summary>
Public Class ZacetniEkran
    ''' <summary>
    ''' Set when the update check fails; WyUpdater_UpdateAvailable then leaves the updater control
    ''' hidden.
    ''' </summary>
    Public checkFail As Boolean = False

    Private Sub ButtonAdv1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAdv1.Click
        Me.Close()
    End Sub

    Private Sub Panel1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel1.Click
        ' If the user starts while an update is still on offer, the updater control is disposed
        ' before the version check.
        If Me.WyUpdater.UpdateStepOn = wyDay.Controls.UpdateStepOn.UpdateAvailable Then
            Me.WyUpdater.Dispose()
        End If
        If Not PreveriVerzijoZaStart() Then Exit Sub
        Dim osnovni As New Osnovni
        osnovni.Show()
        Me.Close()
    End Sub

    Private Sub ButtonAdv2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAdv2.Click
        Dim avtorji As New Avtorji
        avtorji.ShowDialog()
    End Sub

    Private Sub ButtonAdv3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAdv3.Click
        ' The button's caption is passed to Process.Start, so it must be a path or address the
        ' shell can open.
        System.Diagnostics.Process.Start(Me.ButtonAdv3.Text)
    End Sub

    ''' <summary>
    ''' Maps CheckVersion codes: 0 (versions still differ after the update tool ran) shows an error
    ''' and blocks, 2 (exception already reported) blocks silently, and 1 lets the program start.
    ''' </summary>
    Private Function PreveriVerzijoZaStart() As Boolean
        Dim verzije As Short
        verzije = CheckVersion()
        If verzije = 0 Then
            MsgBox("Database is not consistent with program!", MsgBoxStyle.Critical, "RenneLio")
            Return False
        End If
        If verzije = 2 Then Return False
        Return True
    End Function

    Private Sub ZacetniEkran_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        CheckUpdate()
    End Sub

    Private Function CheckVersion() As Short
        Try
            Dim myVersion As Version = System.Reflection.Assembly.GetExecutingAssembly().GetName().Version
            ' force update
            If skupni.devMode OrElse Not CheckVersion(myVersion) Then
                ' Runs the update tool with a hidden window and blocks until it exits, then checks
                ' again; in devMode this happens on every start.
                Dim si As New ProcessStartInfo("EnergijaDBUpdate.exe", "DBupdate.xml")
                si.WindowStyle = ProcessWindowStyle.Hidden
                Dim p As Process = Process.Start(si)
                p.WaitForExit()
                If CheckVersion(myVersion) Then Return 1
                Return 0
            End If

            Return 1
        Catch ex As Exception
            ' This also catches the ApplicationException thrown by the overload, so every failure
            ' ends as code 2.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "BravoLor")
            Return 2
        End Try
    End Function

    ''' <summary>
    ''' Opening is wrapped separately so a connection failure gets its own message; the Finally
    ''' block closes the connection on both the return and the throw paths.
    ''' </summary>
    Private Function CheckVersion(ByVal withVersion As Version) As Boolean

        Dim conn As System.Data.OleDb.OleDbConnection
        conn = New System.Data.OleDb.OleDbConnection(skupni.sConStr)
        Try
            conn.Open()
        Catch ex As Exception
            Throw New ApplicationException("No access to database!" & ex.Message)
        End Try

        Try
            Dim upit As String = "Select DBversion FROM Verzija"
            Dim cmdOgrevalo As New System.Data.OleDb.OleDbCommand(upit, conn)
            ' A missing or unparsable DBversion throws here; a two-part value such as "1.4"
            ' parses, but ToString(3) then throws, and both surface as the "interrupted" message.
            Dim Verz As New Version(cmdOgrevalo.ExecuteScalar.ToString)

            If withVersion.ToString(3) = Verz.ToString(3) Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Throw New ApplicationException("Getting database info was interrupted!" & vbLf & ex.Message)
        Finally
            conn.Close()
        End Try

    End Function

#Region "Updater"

    ''' <summary>
    ''' Panel1 stays disabled until one of the updater events enables it again.
    ''' </summary>
    Private Sub CheckUpdate()
        Me.WyUpdater.Visible = False
        Me.Cursor = Cursors.WaitCursor
        Me.Panel1.Enabled = False
        Me.WyUpdater.wyUpdateCommandline = "-server=" & skupni.sWyServerProduction
        Me.WyUpdater.ForceCheckForUpdate()
    End Sub


#Region "Updater events"

    Private Sub WyUpdater_BeforeDownloading(ByVal sender As System.Object, ByVal e As wyDay.Controls.BeforeArgs) Handles WyUpdater.BeforeDownloading
        Me.Panel1.Enabled = False
    End Sub

    Private Sub WyUpdater_BeforeInstalling(ByVal sender As System.Object, ByVal e As wyDay.Controls.BeforeArgs) Handles WyUpdater.BeforeInstalling
        Me.Panel1.Enabled = False

    End Sub

    ''' <summary>
    ''' Cancelling restores the start panel and the normal cursor.
    ''' </summary>
    Private Sub WyUpdater_Cancelled(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WyUpdater.Cancelled
        If Not Me.Panel1.Enabled Then Me.Panel1.Enabled = True
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' A failed check still lets the user start, and the flag keeps a later update notice from
    ''' being shown.
    ''' </summary>
    Private Sub WyUpdater_CheckingFailed(ByVal sender As System.Object, ByVal e As wyDay.Controls.FailArgs) Handles WyUpdater.CheckingFailed
        Me.Panel1.Enabled = True
        Me.checkFail = True
        Me.WyUpdater.Visible = False
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Installation starts as soon as the update is ready, with the control made visible first.
    ''' </summary>
    Private Sub WyUpdater_ReadyToBeInstalled(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WyUpdater.ReadyToBeInstalled
        Me.WyUpdater.Show()
        Me.WyUpdater.InstallNow()
    End Sub

    Private Sub WyUpdater_UpdateAvailable(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WyUpdater.UpdateAvailable
        ' The event is ignored until CheckUpdate has set the command line.
        If Me.WyUpdater.wyUpdateCommandline Is Nothing Then Exit Sub
        Me.Panel1.Enabled = True
        Me.Cursor = Cursors.Default
        If Not Me.checkFail Then Me.WyUpdater.Show()
    End Sub

    Private Sub WyUpdater_UpToDate(ByVal sender As System.Object, ByVal e As wyDay.Controls.SuccessArgs) Handles WyUpdater.UpToDate
        Me.Panel1.Enabled = True
        Me.Cursor = Cursors.Default
        Me.WyUpdater.Visible = False
    End Sub

#End Region

#End Region

End Class
