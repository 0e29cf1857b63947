' Context-menu handlers of the Asset user control act on the tree: renaming puts the selected node
' into label-edit mode, and deleting hands control to NodoAlberoElimina.
Imports LanleRix.Base.Gerarchie
Imports System.Data.SqlClient
Imports LanleRix.IconeHardware.cl_produttore
Imports LanleRix.IconeHardware.st_modello
Imports LanleRix.IconeHardware.cl_sistema
Imports System.Data.Common
Imports LanleRix.Base.Gerarchie.ClTree
Imports LanleRix.Base.Client
Imports LanleRix.Base.TVLanleRix
Imports LanleRix.Base.PlugIn_Menu

Partial Public Class Asset

    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' BeginEdit works only while the Albero tree has LabelEdit enabled; otherwise it throws.
    ''' </summary>
    Private Sub CTMenuStripAssetRinomina_Click(sender As Object, e As EventArgs) Handles CTMenuStripAssetRinomina.Click
        ' Editing only starts here; the new label arrives later through the tree's AfterLabelEdit
        ' event.
        Me.Albero.SelectedNode.BeginEdit()
    End Sub

    Private Sub CTMenuStripAssetElimina_Click(sender As Object, e As EventArgs) Handles CTMenuStripAssetElimina.Click
        ' No node or event data is passed on, so which node gets deleted is left to
        ' NodoAlberoElimina.
        NodoAlberoElimina()
    End Sub

End Class
