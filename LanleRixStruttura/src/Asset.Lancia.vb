''' <summary>
''' Entry points of the hardware and workstation lists: each opens the tree at the given item
''' (MostraHardware / MostraPostazione) and runs the tree's own job on it (Elimina, Trasferisci,
''' Scarica). Nothing is done when the item is not the node the tree ends on.
''' </summary>
Partial Public Class Asset

    ''' <summary>Deletes the hardware item through the tree; True when its node has been removed.</summary>
    Public Function LanciaEliminaHardware(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal Area As Guid, ByVal Sito As Guid, ByVal Building As Guid, ByVal Piano As Guid, ByVal Room As Guid, ByVal Postazione As Guid, ByVal Hardware As Guid) As Boolean
        MostraHardware(Server, DataBase, Organizzazione, Area, Sito, Building, Piano, Room, Postazione, Hardware)
        Dim Nodo As System.Windows.Forms.TreeNode = Albero.SelectedNode
        If Nodo Is Nothing OrElse CType(Nodo.Tag.SIDHardware, Guid) <> Hardware Then Return False
        NodoAlberoElimina()
        Return Nodo.TreeView Is Nothing
    End Function

    ''' <summary>Deletes the workstation through the tree; True when its node has been removed.</summary>
    Public Function LanciaEliminaPostazione(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal Area As Guid, ByVal Sito As Guid, ByVal Building As Guid, ByVal Piano As Guid, ByVal Room As Guid, ByVal Postazione As Guid) As Boolean
        MostraPostazione(Server, DataBase, Organizzazione, Area, Sito, Building, Piano, Room, Postazione)
        Dim Nodo As System.Windows.Forms.TreeNode = Albero.SelectedNode
        If Nodo Is Nothing OrElse CType(Nodo.Tag.SIDPostazione, Guid) <> Postazione Then Return False
        NodoAlberoElimina()
        Return Nodo.TreeView Is Nothing
    End Function

    ''' <summary>Opens the tree's transfer of the hardware item (FormTrasferimentiSfogliaStruttura).</summary>
    Public Sub LanciaTrasferimentoHardware(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal Area As Guid, ByVal Sito As Guid, ByVal Building As Guid, ByVal Piano As Guid, ByVal Room As Guid, ByVal Postazione As Guid, ByVal Hardware As Guid)
        MostraHardware(Server, DataBase, Organizzazione, Area, Sito, Building, Piano, Room, Postazione, Hardware)
        If Albero.SelectedNode IsNot Nothing AndAlso CType(Albero.SelectedNode.Tag.SIDHardware, Guid) = Hardware Then CTMenuStripAssetTrasferisci_Click(Me, EventArgs.Empty)
    End Sub

    ''' <summary>Opens the tree's transfer of the workstation (FormTrasferimentiSfogliaStruttura).</summary>
    Public Sub LanciaTrasferimentoPostazione(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal Area As Guid, ByVal Sito As Guid, ByVal Building As Guid, ByVal Piano As Guid, ByVal Room As Guid, ByVal Postazione As Guid)
        MostraPostazione(Server, DataBase, Organizzazione, Area, Sito, Building, Piano, Room, Postazione)
        If Albero.SelectedNode IsNot Nothing AndAlso CType(Albero.SelectedNode.Tag.SIDPostazione, Guid) = Postazione Then CTMenuStripAssetTrasferisci_Click(Me, EventArgs.Empty)
    End Sub

    ''' <summary>Runs the tree's unload of the hardware item (confirmation, FormTrasferisciHardwareCausale).</summary>
    Public Sub LanciaScaricoHardware(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal Area As Guid, ByVal Sito As Guid, ByVal Building As Guid, ByVal Piano As Guid, ByVal Room As Guid, ByVal Postazione As Guid, ByVal Hardware As Guid)
        MostraHardware(Server, DataBase, Organizzazione, Area, Sito, Building, Piano, Room, Postazione, Hardware)
        If Albero.SelectedNode IsNot Nothing AndAlso CType(Albero.SelectedNode.Tag.SIDHardware, Guid) = Hardware Then CTMenuStripAssetScarica_Click(Me, EventArgs.Empty)
    End Sub

End Class
