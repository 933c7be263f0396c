' Declares a Windows Forms user control: the controls it shows, as WithEvents fields, and the
' state it keeps about the current KonstrukcijaTla, the selected Sloj and the editing mode. The
' constructor's only step is calling InitializeComponent. Dispose releases the components
' container before handing over to the base UserControl. Public cKonstrukcija and cInputSloj can
' be read and set from outside the class; the remaining state is private.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class cKonstrukcijaTla
    Inherits System.Windows.Forms.UserControl

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handlers anywhere in this partial class attach to these controls with
    ''' Handles clauses. Friend makes them reachable from other code in the same assembly.
    ''' </summary>
    Friend WithEvents pnlVsebina As System.Windows.Forms.Panel
    Friend WithEvents pnlSeznam As Syncfusion.Windows.Forms.Tools.GradientPanel
    Friend WithEvents btnUredi As System.Windows.Forms.Button
    Friend WithEvents btnNov As System.Windows.Forms.Button
    Friend WithEvents btnBrisi As System.Windows.Forms.Button
    Friend WithEvents pnlPodatki As System.Windows.Forms.Panel
    Friend WithEvents lblEnota1 As System.Windows.Forms.Label
    Friend WithEvents btnPreklici As System.Windows.Forms.Button
    Friend WithEvents btnPotrdi As System.Windows.Forms.Button
    Friend WithEvents lblPovrsina As System.Windows.Forms.Label
    Friend WithEvents txtNaziv As BravoLor.cTextBox
    Friend WithEvents txtTip As BravoLor.cTextBox
    Friend WithEvents lblNaziv As System.Windows.Forms.Label
    Friend WithEvents lblTip As System.Windows.Forms.Label
    Friend WithEvents gbSloji As System.Windows.Forms.Panel
    Friend WithEvents lblSkupinaMat As System.Windows.Forms.Label
    Friend WithEvents lblMatVSkupini As System.Windows.Forms.Label
    Friend WithEvents lblMaterial As System.Windows.Forms.Label
    Friend WithEvents lblDebelina As System.Windows.Forms.Label
    Friend WithEvents txtPovrsina As BravoLor.cTextBox
    Friend WithEvents btnAnaliza As System.Windows.Forms.Button
    Friend WithEvents txtDebelina As BravoLor.cTextBox
    Friend WithEvents txtMaterial As BravoLor.cTextBox
    Friend WithEvents txtMatVSkupini As BravoLor.cTextBox
    Friend WithEvents txtSkupinaMat As BravoLor.cTextBox
    Friend WithEvents gridSloji As C1.Win.C1FlexGrid.C1FlexGrid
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
    Friend WithEvents lblEnota10 As System.Windows.Forms.Label
    Friend WithEvents lblDebelinaZid As System.Windows.Forms.Label
    Friend WithEvents txtDebelinaZidu As BravoLor.cTextBox

    Private konstrukcije As KonstrukcijeTla
    ''' <summary>
    ''' Both event flags start True, so anything that checks them finds events enabled until the
    ''' code sets them to False.
    ''' </summary>
    Private pgridEventEnabled As Boolean = True
    Private pgridEventSlojiEnabled As Boolean = True

    ' trenutna Konstrukcija
    Public cKonstrukcija As KonstrukcijaTla

    ''' <summary>
    ''' As a Short, this value is limited to the range -32768 to 32767.
    ''' </summary>
    Private oldRowSel As Short
    'mode: 1- urejanje obstoječe konst
    Private pEditMode As Boolean = False
    'mode: 0- nova konst iz podatkov
    'mode: 1- delo s shranjenimi konst
    Private pNacin As Byte
    'slike za seznam sten
    Private imgStatus As Hashtable

    ''' <summary>
    ''' Starts as Nedolocena until the code assigns a specific kind.
    ''' </summary>
    Private pVrstaKonstrukcije As eVrstaKonstrukcije = eVrstaKonstrukcije.Nedolocena

    ' izbrani sloj
    Public cInputSloj As Sloj
    Private cSloj As Sloj
    Private selectedData As Boolean = False

    ' dej. cone
    Private pCona As String
    ''' <summary>
    ''' Both values start at 0 and keep it until the code assigns them.
    ''' </summary>
    Private origTopUValue As Integer = 0
    Private origTopUValueType As Integer = 0

    ''' <summary>
    ''' Creating the control runs InitializeComponent and nothing else.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' AndAlso short-circuits, so components.Dispose is never called when components is
        ' Nothing. It runs only when disposing is True, meaning an explicit Dispose call rather
        ' than finalization.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Always runs, whatever the check above decided, so UserControl can release its own
        ' resources.
        MyBase.Dispose(disposing)
    End Sub
End Class
