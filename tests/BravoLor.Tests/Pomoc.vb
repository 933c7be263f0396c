Imports System.Reflection
Imports C1.Win.C1FlexGrid

''' <summary>
''' What the tests need to drive the program as a person would: the main window on a database
''' of the test's own, a click on a control (its handler is private), the pickers and modal dialogs
''' a click opens, and the message boxes the code shows, answered and kept so a test can read them.
''' </summary>
Public Module Pomoc

    ''' <summary>The texts of the message boxes answered since the last call of OdpriOsnovni.</summary>
    Public Sporocila As New List(Of String)
    Public Odgovor As DialogResult = DialogResult.Yes
    Private WithEvents ura As New Timer With {.Interval = 50}
    Private Const Vsi As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance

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

    ''' <summary>A new project in Ljubljana (-13 °C), saved as the projects view saves it, and selected.</summary>
    Public Function NovProjekt(Optional ByVal stavba As String = "House") As Projekt
        Dim p As New Projekt(True)
        p("Stavba") = stavba : p("idKoordinate") = 1 : p("Drzava") = "Slovenia" : p("Kraj") = "Ljubljana"
        p.Shrani()
        skupni.izbraniProjekt = New Projekt(CInt(Baza.Vrednost("SELECT max(idProjekt) FROM Projekt")))
        Return skupni.izbraniProjekt
    End Function

    ''' <summary>
    ''' The main window with a new project and its heated zone (a single dwelling, 20 °C, 100 m², 250 m³), saved as
    ''' their views save them and both selected; polja sets more of the zone's columns before it is saved.
    ''' </summary>
    Public Function OdpriCono(Optional ByVal stavba As String = "House", Optional ByVal naziv As String = "Dwelling", Optional ByVal polja As Action(Of Cona) = Nothing) As Osnovni
        Dim o As Osnovni = OdpriOsnovni()
        Dim c As New Cona(NovProjekt(stavba), True)
        c("Cona") = naziv : c("idNamembnost") = 2 : c("idNacinGradnje") = 3 : c("idPrezracevanje") = 1
        c("NetoVolumen") = 250 : c("NetoPovrsina") = 100 : c("RefPovrsina") = 100
        If polja IsNot Nothing Then polja(c)
        c.Shrani()
        skupni.izbranaCona = New Cona(skupni.izbraniProjekt, c.Id)
        o.Osvezi()
        Return o
    End Function

    ''' <summary>The program closed and started again on the same database; the project stavba, if given, chosen in the projects view.</summary>
    Public Function Ponovno(Optional ByVal stavba As String = Nothing) As Osnovni
        ZapriOkna()
        skupni.con.Close()
        skupni.izbraniProjekt = Nothing
        skupni.izbranaCona = Nothing
        Dim o As New Osnovni()
        o.Show()
        Application.DoEvents()
        If stavba IsNot Nothing Then
            Dim g As C1FlexGrid = CType(o.pnlBody.Controls(0), cProjekt).gridProjekti
            g.Select(g.FindRow(stavba, 1, 1, False, True, False), 1)
            o.Osvezi()
        End If
        Return o
    End Function

    ''' <summary>Closes the program's windows, e.g. those an earlier test left open.</summary>
    Public Sub ZapriOkna()
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            f.Close()
        Next
    End Sub

    ''' <summary>Runs the handler a click on the control would run (or another event's, with its arguments e).</summary>
    Public Sub Klikni(ByVal lastnik As Object, ByVal handler As String, Optional ByVal sender As Object = Nothing, Optional ByVal e As EventArgs = Nothing)
        lastnik.GetType().GetMethod(handler, Vsi).Invoke(lastnik, {sender, If(e, EventArgs.Empty)})
        Application.DoEvents()
    End Sub

    ''' <summary>A private field of a form or view; a control (Friend WithEvents, kept as _name) by its own name.</summary>
    Public Function Polje(ByVal lastnik As Object, ByVal ime As String) As Object
        Dim t As Type = lastnik.GetType()
        Return If(t.GetField(ime, Vsi), t.GetField("_" & ime, Vsi)).GetValue(lastnik)
    End Function

    ''' <summary>Clicks the first row of the open pick list (the newest) that shows besedilo in column stolpec, or in any column.</summary>
    Public Sub Izberi(ByVal besedilo As String, Optional ByVal stolpec As Integer = -1)
        Application.DoEvents()
        Dim f As Form = Application.OpenForms.Cast(Of Form)().Last(Function(x) x.Visible AndAlso x.GetType().Name.StartsWith("pick"))
        Dim g As C1FlexGrid = f.GetType().GetFields(Vsi).Select(Function(p) p.GetValue(f)).OfType(Of C1FlexGrid)().Single()
        Dim stolpci As IEnumerable(Of Integer) = If(stolpec < 0, Enumerable.Range(0, g.Cols.Count), {stolpec})
        Dim celica = stolpci.Select(Function(c) New With {.r = g.FindRow(besedilo, 0, c, False, True, False), c}).Where(Function(x) x.r >= 0).OrderBy(Function(x) x.r).First()
        g.Select(celica.r, celica.c)
        GetType(Control).GetMethod("OnClick", Vsi).Invoke(g, {EventArgs.Empty})
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Runs odpri, which shows the modal dialog T (the first open one that je accepts), and dejanje on it. A dialog
    ''' that does not open, a failure in dejanje or the dialog left open after it is thrown here, the dialog closed.
    ''' </summary>
    Public Sub VDialogu(Of T As Form)(ByVal odpri As Action, ByVal dejanje As Action(Of T), Optional ByVal je As Func(Of T, Boolean) = Nothing)
        Dim f As T = Nothing, napaka As Exception = Nothing
        Dim cakanje As New Timer With {.Interval = 50}
        AddHandler cakanje.Tick, Sub()
                                     cakanje.Stop()
                                     If f Is Nothing Then
                                         f = Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(x) x.Visible AndAlso (je Is Nothing OrElse je(x)))
                                         If f IsNot Nothing Then
                                             Try
                                                 dejanje(f)
                                             Catch ex As Exception
                                                 napaka = ex
                                             End Try
                                         End If
                                         cakanje.Start()
                                     ElseIf f.Visible Then
                                         napaka = If(napaka, New InvalidOperationException(f.Text & " was left open"))
                                         f.Close()
                                     End If
                                 End Sub
        cakanje.Start()
        odpri()
        cakanje.Stop()
        If napaka IsNot Nothing Then Throw napaka
        If f Is Nothing Then Throw New InvalidOperationException(GetType(T).Name & " did not open")
    End Sub

    ''' <summary>Runs odpri and answers the file dialog it shows as a person would: the path, the file type (index), Save or Open.</summary>
    Public Sub Datoteka(ByVal odpri As Action, ByVal pot As String, Optional ByVal tip As Integer = -1)
        VDialogu(Of Form)(odpri, Sub(d)
                                     Dim polja = d.Controls.OfType(Of ComboBox)().Where(Function(c) c.GetType() Is GetType(ComboBox)).ToList()
                                     If tip >= 0 Then polja.First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDownList).SelectedIndex = tip
                                     polja.First(Function(c) c.DropDownStyle <> ComboBoxStyle.DropDownList).Text = pot
                                     d.Controls.OfType(Of Button)().First(Function(b) b.Text = "Save" OrElse b.Text = "Open").PerformClick()
                                 End Sub, Function(d) d.GetType().Name = "DialogForm")
    End Sub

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

''' <summary>A test class whose tests leave the program's windows open: they are closed after each test.</summary>
Public MustInherit Class ZapiraOkna
    Implements IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        Pomoc.ZapriOkna()
    End Sub

End Class
