Imports System.Reflection

''' <summary>
''' What the tests need to drive the program as a person would: the main window on a database
''' of the test's own, a click on a control (its handler is private), and the message boxes the
''' code shows, answered and kept so a test can read them.
''' </summary>
Public Module Pomoc

    ''' <summary>The texts of the message boxes answered since the last call of OdpriOsnovni.</summary>
    Public Sporocila As New List(Of String)
    Public Odgovor As DialogResult = DialogResult.Yes
    Private WithEvents ura As New Timer With {.Interval = 50}

    ''' <summary>Starts the program past the start screen: a new database and the main window.</summary>
    Public Function OdpriOsnovni() As Osnovni
        ZapriOkna()
        Baza.NovaBaza()
        skupni.izbraniProjekt = Nothing
        skupni.izbranaCona = Nothing
        Sporocila.Clear()
        Odgovor = DialogResult.Yes
        ura.Start()
        Dim o As New Osnovni()
        o.Show()
        Application.DoEvents()
        Return o
    End Function

    ''' <summary>Closes the windows an earlier test left open.</summary>
    Public Sub ZapriOkna()
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            f.Close()
        Next
    End Sub

    ''' <summary>Runs the handler a click on the control would run.</summary>
    Public Sub Klikni(ByVal lastnik As Object, ByVal handler As String, Optional ByVal sender As Object = Nothing)
        Dim m As MethodInfo = lastnik.GetType().GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance)
        m.Invoke(lastnik, {sender, EventArgs.Empty})
        Application.DoEvents()
    End Sub

    ''' <summary>A private field of a form or view.</summary>
    Public Function Polje(ByVal lastnik As Object, ByVal ime As String) As Object
        Return lastnik.GetType().GetField(ime, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).GetValue(lastnik)
    End Function

    Private Sub ura_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles ura.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If f.GetType().Name.Contains("MessageBox") Then
                Sporocila.Add(String.Join(" ", f.Controls.Cast(Of Control)().Select(Function(c) c.Text)) & " " & Besedilo(f))
                f.DialogResult = Odgovor
            End If
        Next
    End Sub

    Private Function Besedilo(ByVal f As Form) As String
        Dim p As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        Return If(p Is Nothing, "", CStr(p.GetValue(f)))
    End Function

End Module
