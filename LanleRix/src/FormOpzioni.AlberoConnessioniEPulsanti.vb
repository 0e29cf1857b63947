' Event handlers for the options form that manage the connection tree and several option buttons.
' The connection tree's root nodes carry connection data in their Tag objects. Moving a node down
' rebuilds it one position lower and sets a shared flag recording that the order changed. Saving
' walks those root nodes in their current order and writes them to an .lxc XML file. The Cancel
' button clears the reorder flag, and form-level flags ensure the reload and language warnings
' appear only once.
Imports System.IO
Imports Microsoft.Win32
Imports LanleRix.ModuliComuni
Imports LanleRix.IconeHardware
Imports LanleRix.Forms.Finestre

Partial Public Class FormOpzioni
    Inherits System.Windows.Forms.Form

#Region "Dichiarazioni"

#End Region

#Region "Eventi"

    Private Sub AlberoConnessioni_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles AlberoConnessioni.AfterSelect

    End Sub

    ''' <summary>
    ''' Expands whichever node lies under the mouse press, so a single click opens it without using
    ''' the expand glyph.
    ''' </summary>
    Private Sub AlberoConnessioni_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles AlberoConnessioni.MouseDown

        Dim PuntoClick As Point = New Point
        Dim NodoCliccato As New TreeNode

        PuntoClick.X = e.X
        PuntoClick.Y = e.Y

        ' GetNodeAt returns Nothing when the press lands on empty tree area, which replaces the
        ' placeholder node created above and is caught by the check below.
        NodoCliccato = AlberoConnessioni.GetNodeAt(PuntoClick)

        If NodoCliccato IsNot Nothing Then
            NodoCliccato.Expand()
        End If

    End Sub

    ''' <summary>
    ''' Moves the selected root connection one place down by inserting a copy below it and removing
    ''' the original, then restoring its icon and selection.
    ''' </summary>
    Private Sub ButtonSpostaConnessioneInBasso_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSpostaConnessioneInBasso.Click

        Dim NodoCorrente As TreeNode
        Dim NodoNuovo As TreeNode

        NodoCorrente = AlberoConnessioni.SelectedNode

        If NodoCorrente IsNot Nothing Then
            ' Only root positions are compared, and the last root is rejected. For example, with
            ' four roots, index 3 fails the check while index 2 may move, inserting at 4, which
            ' appends.
            If NodoCorrente.Index < AlberoConnessioni.Nodes.Count - 1 Then

                Dim Risposta As DialogResult
                ' The confirmation is asked only once; after the first Yes, the flag makes later
                ' moves proceed without asking.
                If SwAvvisoRicaricaConnessioniGiàVisualizzato_internal = False Then
                    Risposta = MsgBox(My.Resources.Questa_azione_ricaricherà_l_intera_struttura & ". " & My.Resources.Confermi_l_esecuzione, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Attenzione)
                Else
                    Risposta = Windows.Forms.DialogResult.Yes
                End If

                If Risposta = DialogResult.Yes Then
                    SwAvvisoRicaricaConnessioniGiàVisualizzato_internal = True

                    SwConnessioniRiordinate_internal = True
                    ' The insertion index is +2 because the original still occupies its slot. With
                    ' roots A,B,C,D, moving B inserts at 3 giving A,B,C,B',D, and removing B
                    ' leaves A,C,B',D with B' at index 2.
                    NodoNuovo = AlberoConnessioni.Nodes.Insert(NodoCorrente.Index + 2, NodoCorrente.Text)
                    ' The new node shares the same Tag object, so the connection data follows the
                    ' node and is read again below and when saving.
                    NodoNuovo.Tag = NodoCorrente.Tag
                    NodoCorrente.Remove()

                    ' The icon is chosen from the connection's database version. Versions below
                    ' 3.0.0 get the legacy image, exactly 3.0.0 gets the upgradable image, and
                    ' anything higher gets the normal server image.
                    Select Case CType(NodoNuovo.Tag.VersioneDataBase, Version)
                        Case Is < New Version(3, 0, 0)
                            NodoNuovo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SERVER_LEGACY)
                            NodoNuovo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SERVER_LEGACY)
                        Case New Version(3, 0, 0)
                            NodoNuovo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SERVER_AGGIORNABILE)
                            NodoNuovo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SERVER_AGGIORNABILE)
                        Case Else
                            NodoNuovo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SERVER)
                            NodoNuovo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SERVER)
                    End Select

                    AlberoConnessioni.SelectedNode = NodoNuovo
                End If
            Else
                MsgBox(My.Resources.Impossibile_spostare_l_oggetto_più_in_basso_nell_elenco, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
            End If
        Else
            MsgBox(My.Resources.Selezionare_una_connessione_da_spostare, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
        End If
    End Sub

    ''' <summary>
    ''' Writes the root connections, in their current tree order, to a user-chosen .lxc file as XML.
    ''' </summary>
    Private Sub ButtonSalva_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSalva.Click

        Dim XmlConfigurazioneConsole As New Xml.XmlDocument
        Dim SalvaFile As New Windows.Forms.SaveFileDialog

        Dim NomeFile As String
        Dim FiltroDiTipoDiFile As String = My.Resources.File_Configurazione_di_LanleRix & " (*.lxc)|*.lxc"
        Dim CodificaTestoXML As System.Text.Encoding = System.Text.Encoding.UTF8
        Dim XmlWriter As Xml.XmlTextWriter

        NomeFile = My.Resources.Configurazione & ".lxc"

        'Impostazione delle proprietà del SaveFileDialog
        With SalvaFile
            'Estensione del file
            .DefaultExt = "lxc"
            'Impostazione del tipo di file
            .Filter = FiltroDiTipoDiFile
            .FilterIndex = 1
            .RestoreDirectory = False
            .FileName = NomeFile
        End With

        ' Nothing is written if the dialog is cancelled.
        If SalvaFile.ShowDialog = Windows.Forms.DialogResult.OK Then

            'Impostazione dell'oggetto XmlTextWriter
            XmlWriter = New Xml.XmlTextWriter(SalvaFile.FileName, CodificaTestoXML)
            'Indenta (formatta) il foglio XML per renderlo più leggibile
            XmlWriter.Formatting = Xml.Formatting.Indented

            'Scrittura dell'intestazione della struttura XML
            XmlWriter.WriteProcessingInstruction("xml", "version='1.0' encoding='UTF-8'")
            XmlWriter.WriteComment("Oggetto LanleRix")
            XmlWriter.WriteStartElement("Oggetto")

            ' Attributes must be written before any child element is opened, so the root element's
            ' attributes come first.
            XmlWriter.WriteStartAttribute("VersioneMinima")
            XmlWriter.WriteString("3.0.0")
            XmlWriter.WriteEndAttribute()

            XmlWriter.WriteStartAttribute("TipoOggetto")
            XmlWriter.WriteString("ConfigurazioneConsole")
            XmlWriter.WriteEndAttribute()

            XmlWriter.WriteStartElement("Connessioni")

            ' Each root node produces one Connessione element holding the server and database
            ' names taken from its Tag. Child nodes are not visited.
            For i As Integer = 0 To AlberoConnessioni.Nodes.Count - 1
                XmlWriter.WriteStartElement("Connessione")

                XmlWriter.WriteStartAttribute("NomeServer")
                XmlWriter.WriteString(CStr(AlberoConnessioni.Nodes(i).Tag.NomeServer))
                XmlWriter.WriteEndAttribute()

                XmlWriter.WriteStartAttribute("NomeDataBase")
                XmlWriter.WriteString(CStr(AlberoConnessioni.Nodes(i).Tag.NomeDataBase))
                XmlWriter.WriteEndAttribute()

                XmlWriter.WriteEndElement()
            Next

            'Chiusura elenco connessioni
            XmlWriter.WriteEndElement()

            'Chiusura intestazione
            XmlWriter.WriteEndElement()

            'Scrittura su file
            XmlWriter.Flush()

            'Chiusura documento
            XmlWriter.Close()

            MsgBox(My.Resources.La_configurazione_di_LanleRix_Console_è_stata_salvata, MsgBoxStyle.Information, My.Resources.Attenzione)
        End If

    End Sub

    ''' <summary>
    ''' The restart warning is shown on the first user change only. Setting the loading flag
    ''' afterwards makes later changes silent.
    ''' </summary>
    Private Sub ComboBoxSceltaLingua_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxSceltaLingua.SelectedIndexChanged

        If SwComboBoxSceltaLinguaInCaricamento_internal = False Then
            MsgBox(My.Resources.La_modifica_del_linguaggio_avrà_effetto_solo_al_riavvio_di_LanleRix_Console, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
            SwComboBoxSceltaLinguaInCaricamento_internal = True
        End If

    End Sub

    Private Sub ButtonAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click

        ' Cancelling discards the record that connections were reordered, so code reading this
        ' flag treats the order as unchanged.
        SwConnessioniRiordinate_internal = False

    End Sub

    Private Sub ButtonSfogliaPercorsoQueryPersonalizzate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSfogliaPercorsoQueryPersonalizzate.Click

        Dim Cartella As New FolderBrowserDialog

        ' The browser opens at the path already typed, if any.
        Cartella.SelectedPath = TextBoxPercorsoQueryPersonalizzate.Text
        If Cartella.ShowDialog = DialogResult.OK Then
            TextBoxPercorsoQueryPersonalizzate.Text = Cartella.SelectedPath
        End If

    End Sub

    Private Sub ButtonEliminaPercorsoQueryPersonalizzate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonEliminaPercorsoQueryPersonalizzate.Click

        ' An empty text box leaves the custom query path unset.
        TextBoxPercorsoQueryPersonalizzate.Text = ""

    End Sub

#End Region

End Class
