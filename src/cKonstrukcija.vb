' Holds the state of a WinForms user control and releases its resources: it declares the
' designer-managed child controls and the fields for editing state, a constructor and a Dispose
' override. The constructor's only step is InitializeComponent. Dispose frees the components
' container only on an explicit dispose, and always passes control to the base UserControl
' afterwards.
Imports System.Data.OleDb
Imports TXTextControl

Partial Public Class cKonstrukcija
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Dispose releases this container, and it may be Nothing, so Dispose checks it first.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' Because these fields are WithEvents, any Handles clause stays bound to whatever instance the
    ''' field currently holds, so assigning a new control moves the handlers to it.
    ''' </summary>
    Friend WithEvents pnlVsebina As System.Windows.Forms.Panel
    Friend WithEvents pnlSeznam As Syncfusion.Windows.Forms.Tools.GradientPanel
    Friend WithEvents btnUredi As System.Windows.Forms.Button
    Friend WithEvents btnNov As System.Windows.Forms.Button
    Friend WithEvents btnBrisi As System.Windows.Forms.Button
    Friend WithEvents lblKonstrukcija As cNaziv
    Friend WithEvents pnlPodatki As System.Windows.Forms.Panel
    Friend WithEvents lblEnota1 As System.Windows.Forms.Label
    Friend WithEvents btnPreklici As System.Windows.Forms.Button
    Friend WithEvents btnPotrdi As System.Windows.Forms.Button
    Friend WithEvents lblPovrsina As System.Windows.Forms.Label
    Friend WithEvents txtNaziv As cTextBox
    Friend WithEvents txtTip As cTextBox
    Friend WithEvents lblNaziv As System.Windows.Forms.Label
    Friend WithEvents lblTip As System.Windows.Forms.Label
    Friend WithEvents gbSloji As System.Windows.Forms.Panel
    Friend WithEvents lblSkupinaMat As System.Windows.Forms.Label
    Friend WithEvents lblMatVSkupini As System.Windows.Forms.Label
    Friend WithEvents lblMaterial As System.Windows.Forms.Label
    Friend WithEvents lblEnota5 As System.Windows.Forms.Label
    Friend WithEvents lblDebelina As System.Windows.Forms.Label
    Friend WithEvents txtPovrsina As cTextBox
    Friend WithEvents btnAnaliza As System.Windows.Forms.Button
    Friend WithEvents imList As System.Windows.Forms.ImageList
    Friend WithEvents txtDebelina As cTextBox
    Friend WithEvents txtMaterial As cTextBox
    Friend WithEvents txtMatVSkupini As cTextBox
    Friend WithEvents txtSkupinaMat As cTextBox
    Friend WithEvents btnDodajSloj As System.Windows.Forms.Button
    Friend WithEvents btnVstaviSloj As System.Windows.Forms.Button
    Friend WithEvents btnPopraviSloj As System.Windows.Forms.Button
    Friend WithEvents btnBrisiSloj As System.Windows.Forms.Button
    Friend WithEvents cmDodaj As System.Windows.Forms.ContextMenu
    Friend WithEvents nmuNova As System.Windows.Forms.MenuItem
    Friend WithEvents mnuShranjena As System.Windows.Forms.MenuItem
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblUmax As System.Windows.Forms.Label
    Friend WithEvents lblU As System.Windows.Forms.Label
    Friend WithEvents pnlHeader As System.Windows.Forms.Panel
    Friend WithEvents txtPovezanaCona As cTextBox
    Friend WithEvents lblPovezanaCona As System.Windows.Forms.Label
    Friend WithEvents pickConaPovezana As Syncfusion.Windows.Forms.ButtonAdv
    Friend WithEvents pickTip As Syncfusion.Windows.Forms.ButtonAdv

    Private konstrukcije As Konstrukcije

    Private pgridEventEnabled As Boolean = True
    Private pgridEventSlojiEnabled As Boolean = True
    Public k As Konstrukcija
    Dim oldRowSel As Short
    Private pEditMode As Boolean = False
    Private pNacin As Byte
    Private imgStatus As Hashtable
    ''' <summary>
    ''' Starts at Nedolocena rather than the enum's default, so an unset control has that kind.
    ''' </summary>
    Private pVrstaKonstrukcije As eVrstaKonstrukcije = eVrstaKonstrukcije.Nedolocena
    Public cInputSloj As Sloj
    Private cSloj As Sloj
    ''' <summary>
    ''' Starts with the text "Constructions" instead of Nothing.
    ''' </summary>
    Dim oldlblKonstrukcija As String = "Constructions"
    Private origTop As Short = 0
    ''' <summary>
    ''' Two Integer fields are declared on one line, and both start at 0.
    ''' </summary>
    Private origTopvlaznost As Integer = 0, origTopUValueType As Integer = 0
    Private selectedData As Boolean = False
    Private pCona As String
    Private pDirectPrint As Boolean = False
    Private tpIn As DorvinoPanel
    ''' <summary>
    ''' Starts at -1 rather than the Integer default of 0.
    ''' </summary>
    Private pozicijaQbis As Integer = -1
    Private pTipKonstrukcije As TipKonstrukcije
    Private cs As C1.Win.C1FlexGrid.CellStyle

    ''' <summary>
    ''' InitializeComponent must run here, before any caller touches the WithEvents controls.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' AndAlso short-circuits, so a Nothing container is skipped; when disposing is False, on
        ' the finalizer path, managed cleanup is skipped entirely.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Runs in both paths, so the base UserControl always gets its own Dispose(disposing) call.
        MyBase.Dispose(disposing)
    End Sub
End Class
