Partial Class ModificaChiamata302
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents ContextMenuGridServiziAccessori As System.Windows.Forms.ContextMenu
    Friend WithEvents ContextMenuGridServiziElimina As System.Windows.Forms.MenuItem
    Friend WithEvents TabControlChiamata As System.Windows.Forms.TabControl
    Friend WithEvents LabelComandiOggetto As System.Windows.Forms.Label
    Friend WithEvents ButtonScaricaOggetto As System.Windows.Forms.Button
    Friend WithEvents ButtonSpostaOggetto As System.Windows.Forms.Button
    Friend WithEvents ButtonInviaEMail As System.Windows.Forms.Button
    Friend WithEvents TextBoxEMailContatto As System.Windows.Forms.TextBox
    Friend WithEvents LabelEMailContatto As System.Windows.Forms.Label
    Friend WithEvents ButtonModificaHardware As System.Windows.Forms.Button
    Friend WithEvents ButtonProprietàOggetto As System.Windows.Forms.Button
    Friend WithEvents TextBoxTelefonoContatto As System.Windows.Forms.TextBox
    Friend WithEvents LabelTelefonoContatto As System.Windows.Forms.Label
    Friend WithEvents TextBoxNomeContatto As System.Windows.Forms.TextBox
    Friend WithEvents LabelNomeContatto As System.Windows.Forms.Label
    Friend WithEvents TextBoxNoteGuasto As System.Windows.Forms.TextBox
    Friend WithEvents LabelGuasto As System.Windows.Forms.Label
    Friend WithEvents LabelNoteGuasto As System.Windows.Forms.Label
    Friend WithEvents ButtonAssegnaChiamata As System.Windows.Forms.Button
    Friend WithEvents LabelServizioAccessorio As System.Windows.Forms.Label
End Class
