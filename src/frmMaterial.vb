''' <summary>
''' Creates or edits one Material record and shows it either as an editable form or as a read-only
''' view. Load reads Id and idSkupinaMat, so the caller must set them before showing the form: Id -1
''' builds a new Material for the group, any other Id loads that record and copies its fields into
''' the inputs. On confirm, the form checks the required text boxes, writes every input back by
''' field key, saves, and exposes the saved Id. Two checkboxes exclude each other and mirror their
''' choice as a code in txtMvl.
''' </summary>
Public Class frmMaterial
    Private pMaterial As Material
    ''' <summary>
    ''' -1 means there is no stored record, so Load creates a new Material instead of loading one.
    ''' </summary>
    Private pId As Integer = -1
    ''' <summary>
    ''' True leaves the input panel editable; False hides the confirm and cancel buttons, shows OK
    ''' and disables the panel.
    ''' </summary>
    Private pMode As Boolean = True
    Private pIdSkupinaMat As Integer = -1
    ''' <summary>
    ''' These codes are written into txtMvl and saved as "mvl"; PolniPodatke maps a loaded mvl back
    ''' onto the checkboxes.
    ''' </summary>
    Public Enum eXdov
        NiDefiniran = 0
        Les = 5
        LesniIzdelek = 3
    End Enum
    Public Property Id() As Integer
        Get
            Return pId
        End Get
        Set(ByVal Value As Integer)
            pId = Value
        End Set
    End Property
    Public Property Mode() As Boolean
        Get
            Return pMode
        End Get
        Set(ByVal Value As Boolean)
            pMode = Value
        End Set
    End Property
    Public ReadOnly Property Podatki() As Material
        Get
            Return pMaterial
        End Get
    End Property
    Public WriteOnly Property idSkupinaMat() As Integer
        Set(ByVal Value As Integer)
            pIdSkupinaMat = Value
        End Set
    End Property
    ''' <summary>
    ''' Returns False at the first cTextBox flagged CheckInput whose trimmed text is empty, after
    ''' showing its message and focusing it. Otherwise it returns True, including when the panel has
    ''' no such boxes.
    ''' </summary>
    Private Function PreveriPodatke() As Boolean
        Dim LastCheckNum As Int16
        Dim txtCheck As cTextBox
        Dim Result As Boolean = True
        For LastCheckNum = 0 To pnlVnos.Controls.Count - 1
            If pnlVnos.Controls(LastCheckNum).GetType().Name = "cTextBox" Then
                txtCheck = pnlVnos.Controls(LastCheckNum)
                If txtCheck.CheckInput Then
                    If Trim(txtCheck.MyText) = "" Then
                        MsgBox(txtCheck.ErrorMessage, MsgBoxStyle.Critical, "Error") : txtCheck.Focus() : Result = False : Exit For
                    End If

                End If
            End If
        Next

        Return Result
    End Function

    Private Sub btnPotrdi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPotrdi.Click
        If PreveriPodatke() Then

            Try
                ' CDbl throws on text that is not a number. The Catch then shows the message,
                ' leaves DialogResult unset and keeps the dialog open, with the fields up to that
                ' point already assigned but not saved.
                pMaterial("ime") = txtNaziv.MyText

                pMaterial("ro") = CDbl(txtRo.MyText)
                pMaterial("cp") = CDbl(txtCp.MyText)
                pMaterial("lamb") = CDbl(txtLamb.MyText)
                pMaterial("mi") = CDbl(txtMi.MyText)
                ' An empty mvl is stored as 0, the same value as NiDefiniran.
                If txtMvl.MyText = "" Then
                    pMaterial("mvl") = 0
                Else
                    pMaterial("mvl") = CDbl(txtMvl.MyText)
                End If
                pMaterial("mmvl") = 0
                pMaterial("dr") = CDbl(txtdr.MyText)
                pMaterial("dopkon") = cbKondenzacija.Checked
                ' Only cbLes is stored as its own flag; cbIzdelkiLes reaches the record only
                ' through the mvl code.
                pMaterial("kontrolavl") = cbLes.Checked
                pMaterial.Shrani()
                ' This is read after Shrani so that a new record's id reaches the caller through
                ' Id.
                pId = pMaterial.Id
                Me.DialogResult = DialogResult.Yes
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical, "Error")
            End Try
        End If
    End Sub

    Private Sub frmMaterial_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If pId = -1 Then
            pMaterial = New Material(True, pIdSkupinaMat)
        Else
            Try
                pMaterial = New Material(pId, pIdSkupinaMat)
                PolniPodatke()
            Catch ex As Exception
                MsgBox(ex.Message)
                ' If loading fails, the form closes instead of showing empty inputs.
                Me.Close()
            End Try
        End If
        OmogociVnos()
    End Sub
    Private Sub PolniPodatke()
        txtNaziv.MyText = pMaterial("ime")

        txtRo.MyText = pMaterial("ro")
        txtCp.MyText = pMaterial("cp")
        txtLamb.MyText = pMaterial("lamb")
        txtMi.MyText = pMaterial("mi")
        txtMvl.MyText = pMaterial("mvl")
        txtdr.MyText = pMaterial("dr")
        cbKondenzacija.Checked = pMaterial("dopkon")
        ' For example, mvl 5 ticks cbLes and mvl 3 ticks cbIzdelkiLes, while 0 or any other value
        ' clears both. Setting Checked runs the CheckedChanged handlers, which rewrite txtMvl with
        ' the matching code.
        Select Case CInt(pMaterial("mvl"))
            Case eXdov.Les
                cbLes.Checked = True
            Case eXdov.LesniIzdelek
                cbIzdelkiLes.Checked = True
            Case Else
                cbLes.Checked = False
                cbIzdelkiLes.Checked = False
        End Select

    End Sub

    Private Sub OmogociVnos()
        If pMode Then
            pnlVnos.Enabled = True
        Else
            btnOK.Visible = True
            btnPotrdi.Visible = False
            btnPreklici.Visible = False
            pnlVnos.Enabled = False
        End If
    End Sub

    Private Sub cbLes_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbLes.CheckedChanged
        ' Ticking cbLes unticks the other box, and that box's handler then does nothing because
        ' cbLes is still ticked, so txtMvl keeps 5. Unticking the only ticked box resets the code
        ' to 0.
        If cbLes.Checked Then
            txtMvl.MyText = eXdov.Les
            cbIzdelkiLes.Checked = False

        ElseIf (Not cbIzdelkiLes.Checked AndAlso Not cbLes.Checked) Then
            txtMvl.MyText = eXdov.NiDefiniran

        End If
    End Sub

    ''' <summary>
    ''' This mirrors cbLes_CheckedChanged with the code 3.
    ''' </summary>
    Private Sub cbIzdelkiLes_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbIzdelkiLes.CheckedChanged
        If cbIzdelkiLes.Checked Then
            txtMvl.MyText = eXdov.LesniIzdelek
            cbLes.Checked = False

        ElseIf (Not cbIzdelkiLes.Checked AndAlso Not cbLes.Checked) Then
            txtMvl.MyText = eXdov.NiDefiniran
        End If
    End Sub
End Class
