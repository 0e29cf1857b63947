Partial Class Asset
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents CTMenuStripAssetAttivitàAttivaDatabase As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CTMenuStripAssetFiller7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ButtonContaImmagini As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents GroupBoxDebug As System.Windows.Forms.GroupBox
    Friend WithEvents TreeViewDebug As System.Windows.Forms.TreeView
    Friend WithEvents CTMenuStripAssetEnumeraPostazioniTutte As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CTMenuStripAssetEnumeraAccessoriOvunque As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CTMenuStripAssetEnumeraOggettiOvunque As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CTMenuStripAssetEnumeraOggettiDiProprietà As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CTMenuStripAssetEnumeraOggettiDiProprietàDellaPostazione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CTMenuStripAssetEnumeraOggettiDiProprietàDellUtente As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CTMenuStripAssetAmministratoriLocali As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CTMenuStripAssetAmministratoriLocaliElencoAmministratori As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CTMenuStripAssetAmministratoriLocaliTrovaAmministratore As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LabelNumeroImmagini As System.Windows.Forms.Label
    Friend WithEvents PictureBoxImmagineSelezionata As System.Windows.Forms.PictureBox
    Friend WithEvents CTMenuStripAssetRinomina As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CTMenuStripAssetElencoTrasferimentiDiPostazioni As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CTMenuStripAssetElencoTrasferimentiDiOggetti As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CTMenuStripAssetEnumeraOggettiInPostazioniDiTipoSpecifico As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CTMenuStripAssetEnumeraAccessoriInPostazioniDiTipoSpecifico As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CTMenuStripAssetEnumeraPostazioniTipoSpecifico As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CTMenuStripAssetServizi As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CTMenuStripAssetServiziElencoServizi As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CTMenuStripAssetServiziTrovaServizio As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CTMenuStripAssetEnumeraServiziEnterprise As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TextBoxCodiceImmagine As System.Windows.Forms.TextBox
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CTMenuStripAssetEnumeraFornitori As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CTMenuStripAssetEnumeraContratti As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CTMenuStripAssetEnumeraServiziEnterpriseTutti As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CTMenuStripAssetEnumeraServiziEnterpriseDiProprietà As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CTMenuStripAssetEnumeraServiziEnterpriseDiProprietàDellaPostazione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CTMenuStripAssetEnumeraServiziEnterpriseDiProprietàDellUtente As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ServiceControllerConnettore As System.ServiceProcess.ServiceController
End Class
