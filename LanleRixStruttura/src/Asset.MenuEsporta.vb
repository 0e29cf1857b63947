' Drives the Esporta branch of the structure tree's context menu, along with the right-click
' handling that prepares that menu. Each handler reads the selected tree node, whose Tag carries
' the node kind and the server, database and SID values that locate the object, and dispatches on
' that kind. Elenco picks an organisation export routine by the database version stored on the
' node. Salva writes workstation or hardware objects as XML or exports print templates and
' modules. Invia a writes the same objects to an XML file and opens an Outlook message with it
' attached. Albero_MouseDown makes the right-clicked node the selected one, so these handlers act
' on it.
Imports LanleRix.Forms.Popup
Imports LanleRix.StoredProcedures
Imports LanleRix.Registry
Imports System.Data.SqlClient
Imports LanleRix.ModuliComuni.Utility
Imports LanleRix.ModuliComuni.Servizi
Imports LanleRix.ModuliComuni.MetodiDB
Imports LanleRix.ModuliStampa.ModuliStampaMetodiComuni
Imports LanleRix.ModuliStampa
Imports LanleRix.ModuliStampa.MetodiComuni
Imports LanleRix.ModuliStampa.Documento
Imports System.Xml
Imports LanleRix.Forms.ComboBoxFiltrata
Imports LanleRix.Forms.Combo
Imports LanleRixCon.MetodiRemoti
Imports DormeNix.RemoteMethods
Imports LanleRix.Forms.Dialogs
Imports LanleRix.ModuliComuni.Registry
Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

#Region "Menu contestuali"

#Region "Menu contestuale"

    Private Sub CTMenuStripAssetEsportaElenco_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CTMenuStripAssetEsportaElenco.Click
        ' Lets pending window messages, such as the repaint after the menu closes, be handled
        ' before the export starts.
        System.Windows.Forms.Application.DoEvents()

        Dim TipoNodoSelezionato As TipoNodoAlberoStruttura
        TipoNodoSelezionato = TipoNodoAlberoStruttura.None
        Dim NodoCorrente As TreeNode
        NodoCorrente = New TreeNode
        ' Tag is read late-bound, so the selected node must carry an object exposing TipoNodo and
        ' VersioneDataBase.
        NodoCorrente = Albero.SelectedNode

        'determinare il tipo di Nodo selezionato 
        TipoNodoSelezionato = NodoCorrente.Tag.TipoNodo
        Dim VersioneDB As System.Version
        VersioneDB = NodoCorrente.Tag.VersioneDataBase

        ' Organisation (and workstation) nodes are exported; any other node type leaves the handler
        ' without doing anything.
        Select Case TipoNodoSelezionato

            Case TipoNodoAlberoStruttura.Postazione, TipoNodoAlberoStruttura.Organizzazione, TipoNodoAlberoStruttura.Organizzazione250

                ' Version defines comparison operators, so these cases compare versions component
                ' by component: 2.5.0 goes to the 250 routine, 3.0.0 and 3.0.1 to their own
                ' routines, 3.0.2 or 3.0.3 to the 302 routine, and a version matching none of
                ' these, such as 3.5.0, to the 350 routine.
                Select Case VersioneDB
                    Case Is < New Version(3, 0, 0)
                        EsportaOrganizzazione250(NodoCorrente)
                    Case New Version(3, 0, 0)
                        EsportaOrganizzazione300(NodoCorrente)
                    Case New Version(3, 0, 1)
                        EsportaOrganizzazione301(NodoCorrente)
                    Case New Version(3, 0, 2) To New Version(3, 0, 3)
                        EsportaOrganizzazione302(NodoCorrente)
                    Case Else
                        EsportaOrganizzazione350(NodoCorrente)
                End Select

        End Select
    End Sub

    Private Sub CTMenuStripAssetEsportaSalva_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CTMenuStripAssetEsportaSalva.Click
        Dim NodoSelezionato As TipoNodoAlberoStruttura
        NodoSelezionato = TipoNodoAlberoStruttura.None
        Dim NodoCorrente As TreeNode
        NodoCorrente = New TreeNode
        Dim ModuliComuniClass As New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut_internal)

        NodoCorrente = Albero.SelectedNode
        ' The node kind chooses what is saved; kinds not listed below leave the handler without
        ' doing anything.
        NodoSelezionato = NodoCorrente.Tag.TipoNodo

        Select Case NodoSelezionato
            Case TipoNodoAlberoStruttura.OggettoPostazioneLanleRix

                Dim myDoc As String = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
                'Save
                ModuliComuniClass.SalvaOggettoPostazioneXML(NodoCorrente.Tag.NomeServer, NodoCorrente.Tag.NomeDataBase, NodoCorrente.Tag.SIDOrganizzazione, NodoCorrente.Tag.SIDPostazione)

            Case TipoNodoAlberoStruttura.OggettoHardwareLanleRix

                Dim myDoc As String = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
                'Save
                ModuliComuniClass.SalvaOggettoHardwareXML(NodoCorrente.Tag.NomeServer, NodoCorrente.Tag.NomeDataBase, NodoCorrente.Tag.SIDOrganizzazione, NodoCorrente.Tag.SIDHardware)

            Case TipoNodoAlberoStruttura.TemplateModuliStampaBA, TipoNodoAlberoStruttura.TemplateModuliStampaOP, TipoNodoAlberoStruttura.TemplateModuliStampaLO, TipoNodoAlberoStruttura.TemplateModuliStampaSC, TipoNodoAlberoStruttura.TemplateModuliStampaSO, TipoNodoAlberoStruttura.TemplateModuliStampaRM, TipoNodoAlberoStruttura.TemplateModuliStampaNM
                EsportaTemplateModuloStampa(NodoCorrente)

            ' Print-module nodes share the template export routine, which receives the whole node
            ' and reads what it needs from it.
            Case TipoNodoAlberoStruttura.ModuloStampaBA, TipoNodoAlberoStruttura.ModuloStampaOP, TipoNodoAlberoStruttura.ModuloStampaLO, TipoNodoAlberoStruttura.ModuloStampaSC, TipoNodoAlberoStruttura.ModuloStampaSO, TipoNodoAlberoStruttura.ModuloStampaNM, TipoNodoAlberoStruttura.ModuloStampaRM
                EsportaTemplateModuloStampa(NodoCorrente)

        End Select
    End Sub

    Private Sub CTMenuStripAssetEsportaInviaA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CTMenuStripAssetEsportaInviaA.Click
        Dim NodoSelezionato As TipoNodoAlberoStruttura
        NodoSelezionato = TipoNodoAlberoStruttura.None
        Dim NodoCorrente As TreeNode
        NodoCorrente = New TreeNode
        Dim ModuliComuniClass As New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut_internal)

        Dim objOutlook, objOutlookMsg, objOutlookRecip As Object
        Dim FileName As String = ""
        Dim CaptionPostazione As String = ""
        Dim CaptionOggettoHardware As String = ""

        NodoCorrente = Albero.SelectedNode
        ' Only workstation and hardware object nodes can be mailed; for each of them the XML file
        ' is written first, and the returned path becomes the attachment.
        NodoSelezionato = NodoCorrente.Tag.TipoNodo

        Select Case NodoSelezionato
            Case TipoNodoAlberoStruttura.OggettoPostazioneLanleRix

                CaptionPostazione = NodoCorrente.Text

                'Export in Xml file in the Directory di appoggioXML
                FileName = ModuliComuniClass.SalvaOggettoPostazioneXMLPerAllegatoMail(NodoCorrente.Tag.NomeServer, NodoCorrente.Tag.NomeDataBase, NodoCorrente.Tag.SIDOrganizzazione, NodoCorrente.Tag.SIDPostazione, NodoCorrente.Text)

                Try
                    ' Outlook is reached through COM late binding, so any failure, such as Outlook
                    ' not being available, lands in the Catch below and is shown to the user
                    ' instead of propagating.
                    objOutlook = CreateObject("Outlook.application")
                    Dim objOL As Short
                    objOL = Val(objOutlook.GetNameSpace("MAPI").Application.Version)
                    ' Item type 0 is a mail item, and attachment type 1 adds the file by value, so
                    ' a copy travels with the message. Display opens the message for the user to
                    ' review and send rather than sending it.
                    objOutlookMsg = objOutlook.createitem(0)
                    With objOutlookMsg
                        .Subject = My.Resources.Invio_postazione & " " & CaptionPostazione
                        .Attachments.Add(FileName, 1)
                        .Display()
                    End With
                Catch objException As System.Exception
                    MsgBox(My.Resources.Impossibile_spedire_l_allegato_per_posta_Il_sistema_ha_risposto_con_il_messaggio & " " & objException.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try

            Case TipoNodoAlberoStruttura.OggettoHardwareLanleRix

                'Export in Xml file in the Directory di appoggioXML
                FileName = ModuliComuniClass.SalvaOggettoHardwareXMLPerAllegatoMail(NodoCorrente.Tag.NomeServer, NodoCorrente.Tag.NomeDataBase, NodoCorrente.Tag.SIDOrganizzazione, NodoCorrente.Tag.SIDHardware, CaptionOggettoHardware)

                Try
                    ' Mirrors the workstation case: a new mail item with the hardware XML attached
                    ' is displayed, and COM errors are reported in a message box.
                    objOutlook = CreateObject("Outlook.application")
                    Dim objOL As Short
                    objOL = Val(objOutlook.GetNameSpace("MAPI").Application.Version)
                    objOutlookMsg = objOutlook.createitem(0)
                    With objOutlookMsg
                        .Subject = My.Resources.Invio_oggetto_hardware & " " & CaptionOggettoHardware
                        .Attachments.Add(FileName, 1)
                        .Display()
                    End With
                Catch objException As System.Exception
                    MsgBox(My.Resources.Impossibile_spedire_l_allegato_per_posta_Il_sistema_ha_risposto_con_il_messaggio & " " & objException.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try
        End Select
    End Sub
#End Region

#End Region


    Private Sub Albero_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles Albero.AfterSelect

    End Sub

    ''' <summary>
    ''' A right-click selects the node under the mouse, so the context menu acts on it, and enables
    ''' the items its kind allows: a server root whose database could not be read (inaccessible, or
    ''' not supported by this console: AAA_CaricaStruttura loads nothing under it) offers only
    ''' Aggiorna and Proprietà, which shows the connection error; the database activities (upgrade,
    ''' activation) belong to the roots of readable databases; every other node offers the rest.
    ''' </summary>
    Private Sub Albero_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Albero.MouseDown
        ' Only the right button changes the selection and menu state; other clicks are left to the
        ' tree's own handling.
        If e.Button <> MouseButtons.Right Then Exit Sub
        Dim Nodo As TreeNode = Albero.GetNodeAt(e.X, e.Y)
        ' A click on empty tree space finds no node, so the selection and the menu items stay as
        ' they were.
        If Nodo Is Nothing Then Exit Sub
        Albero.Focus()
        Albero.SelectedNode = Nodo
        ' Tag is read late-bound, so every node the user can right-click must carry an object
        ' exposing TipoNodo.
        Dim TipoNodo As TipoNodoAlberoStruttura = Nodo.Tag.TipoNodo
        Dim RadiceChiusa As Boolean = (TipoNodo = TipoNodoAlberoStruttura.ServerInaccessibile OrElse TipoNodo = TipoNodoAlberoStruttura.ServerNonSupportato)
        ' Every item is first set from RadiceChiusa, and the lines after override specific items,
        ' so this loop must come before them.
        For Each Voce As ToolStripItem In CTMenuStripAsset.Items
            Voce.Enabled = Not RadiceChiusa
        Next
        CTMenuStripAssetAggiorna.Enabled = True
        CTMenuStripAssetProprietà.Enabled = True
        ' This runs for every node kind and overrides the loop. For example, a ServerInaccessibile
        ' root and an ordinary child node both get it disabled, while a ServerAggiornabile root
        ' gets it enabled.
        CTMenuStripAssetAttività.Enabled = (TipoNodo = TipoNodoAlberoStruttura.ServerLegacy OrElse TipoNodo = TipoNodoAlberoStruttura.ServerAggiornabile OrElse TipoNodo = TipoNodoAlberoStruttura.ServerAggiornato)
    End Sub
End Class
