Partial Class cKonstrukcijaTla
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents lblEnota2 As System.Windows.Forms.Label
    Friend WithEvents txtObseg As BravoLor.cTextBox
    Friend WithEvents lblenota3 As System.Windows.Forms.Label
    Friend WithEvents txtPrevodnostTal As BravoLor.cTextBox
    Friend WithEvents txtDebelinaIzolacije As BravoLor.cTextBox
    Friend WithEvents lblDebelinaIzolacije As System.Windows.Forms.Label
    Friend WithEvents lblenota4 As System.Windows.Forms.Label
    Friend WithEvents lblGlobinaIzolacije As System.Windows.Forms.Label
    Friend WithEvents txtGlobinaIzolacije As BravoLor.cTextBox
    Friend WithEvents lblPrevodnostIzolacije As System.Windows.Forms.Label
    Friend WithEvents lblEnota5 As System.Windows.Forms.Label
    Friend WithEvents lblEnota6 As System.Windows.Forms.Label
    Friend WithEvents lblEnota7 As System.Windows.Forms.Label
    Friend WithEvents txtGlobinaKleti As BravoLor.cTextBox
    Friend WithEvents lblGlobinaKleti As System.Windows.Forms.Label
    Friend WithEvents txtTempMedij As BravoLor.cTextBox
    Friend WithEvents lblTempMedij As System.Windows.Forms.Label
    Friend WithEvents lblEnota8 As System.Windows.Forms.Label
    Friend WithEvents txtPrevodnostIzolacije As BravoLor.cTextBox
    Friend WithEvents lblPrevodnostTal As System.Windows.Forms.Label
    Friend WithEvents lblObseg As System.Windows.Forms.Label
    Friend WithEvents pickPrevodnostIzolacije As Syncfusion.Windows.Forms.ButtonAdv
    Friend WithEvents pickPrevodnostTal As Syncfusion.Windows.Forms.ButtonAdv
    Friend WithEvents pickTip As Syncfusion.Windows.Forms.ButtonAdv
    Friend WithEvents pickMaterial As Syncfusion.Windows.Forms.ButtonAdv
    Friend WithEvents pickMatVSkupini As Syncfusion.Windows.Forms.ButtonAdv
    Friend WithEvents btnUp As System.Windows.Forms.Button
    Friend WithEvents btnDown As System.Windows.Forms.Button
    Friend WithEvents mnuPodvoji As System.Windows.Forms.MenuItem
    Friend WithEvents gridKonstrukcije As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents pnlHeader As System.Windows.Forms.Panel
    Friend WithEvents lblKonstrukcija As BravoLor.cNaziv
    Friend WithEvents pnlImage As System.Windows.Forms.Panel
    Friend WithEvents imList As System.Windows.Forms.ImageList
    Friend WithEvents pickSkupinaMat As Syncfusion.Windows.Forms.ButtonAdv
    Friend WithEvents lblUenota As System.Windows.Forms.Label
    Friend WithEvents txtU As BravoLor.cTextBox
    Friend WithEvents pnlUType As System.Windows.Forms.Panel
    Friend WithEvents rbInsertU As System.Windows.Forms.RadioButton
    Friend WithEvents rbCalcU As System.Windows.Forms.RadioButton
    Friend WithEvents lblUValueType As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents pnlUvalue As System.Windows.Forms.Panel
    Friend WithEvents lblUB As BravoLor.cTextBox
    Friend WithEvents lblUEnter As System.Windows.Forms.Label

End Class
