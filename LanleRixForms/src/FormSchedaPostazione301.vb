' Shows the property sheet of one postazione in a modal dialog and saves its edits through the SP
' stored-procedure wrapper. ShowDialogConDati is the entry point: it calls InizializzaControllo
' once, stores the passed hierarchy identifiers, checks that an existing postazione is in the
' Postazioni table, loads the embedded OggettoProprietàPostazione301 control, and then shows the
' form. The embedded control raises ValoriDaModificare and ValoriModificatiAbbandonati, which set
' its SwValoriModificati flag and the Applica button's enabled state; the Closing handler reads
' that flag to decide whether to ask before discarding edits. OK and Applica send the same save
' call, update the caller's tree node on success, and set ValoreRitorno, which ShowDialogConDati
' returns after the dialog closes.
Imports System.Data.Sql
Imports System.Data.SqlClient

Imports System.ComponentModel

Imports LanleRix.Registry
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni
Imports LanleRix.ImageControls
Imports LanleRix.IconeHardware
Imports System.Xml.Linq

''' <summary>
''' Modal property form for a postazione; callers should open it through ShowDialogConDati, since
''' the save handlers depend on the fields that method fills.
''' </summary>
Public Class FormSchedaPostazione301
    '''''
    ''''' routine di inizializzazione controllo
    '''''
    Private ValoreRitorno As Boolean = False

    ''' <summary>
    ''' Guard flag that makes InizializzaControllo run its body at most once per form instance.
    ''' </summary>
    Private SwControlloInizializzato_internal As Boolean = False
    Private FormatoDataOraLunga_internal As String
    Private FormatoDataLunga_internal As String
    Private FormatoDataOraBreve_internal As String
    Private FormatoDataBreve_internal As String
    '
    Private NomeServer_internal As String
    Private NomeDataBase_internal As String
    Private ConnectionTimeOut_internal As Short
    Private VersioneDataBase_internal As Version
    '
    Private ConfigurazioneLanleRix_internal As New ConfigurazioneLanleRix
    Private ChiaviRegistro_internal As ChiaviRegistro
    Private LogiXSP_internal As SP
    Private Icone_internal As Icone
    '
    Private SIDOrganizzazione As Guid
    Private SIDArea As Guid
    Private SIDSito As Guid
    Private SIDBuilding As Guid
    Private SIDPiano As Guid
    Private SIDRoom As Guid
    Private SIDPostazione As Guid
    ''' <summary>
    ''' Caller's tree node for this postazione; after a successful save its text and icons are
    ''' rewritten, so the change shows in the caller's tree.
    ''' </summary>
    Private NodoAlberoPostazione As TreeNode
    ''' <summary>
    ''' Creates the registry, stored-procedure and icon helpers and stores the connection settings.
    ''' Because of the guard, a second call with a different server or database keeps the first
    ''' values.
    ''' </summary>
    Public Sub InizializzaControllo(ByVal NomeServer As String, _
                                    ByVal NomeDatabase As String, _
                                    ByVal ConnectionTimeOut As Short)

        '''''
        ''''' se già inizializzato ci ripenso e...
        '''''
        If SwControlloInizializzato_internal Then Exit Sub

        ' Set before the work below, so a failure later in this routine still leaves the control
        ' marked as initialised.
        SwControlloInizializzato_internal = True

        ChiaviRegistro_internal = New ChiaviRegistro
        LogiXSP_internal = New SP(ConnectionTimeOut)
        Icone_internal = New Icone

        NomeServer_internal = NomeServer
        NomeDataBase_internal = NomeDatabase
        ConnectionTimeOut_internal = ConnectionTimeOut

        ' prelevo la versione del database
        VersioneDataBase_internal = LogiXSP_internal.VersioneRidottaDatabase(NomeServer_internal, NomeDataBase_internal)

        ' prelevo qualche formato standard
        FormatoDataOraLunga_internal = ChiaviRegistro_internal.Default_FormatoDataOraLunga
        FormatoDataLunga_internal = ChiaviRegistro_internal.Default_FormatoDataLunga
        FormatoDataOraBreve_internal = ChiaviRegistro_internal.Default_FormatoDataOraBreve
        FormatoDataBreve_internal = ChiaviRegistro_internal.Default_FormatoDataBreve

    End Sub

    ''' <summary>
    ''' Returns True only if a save succeeded while the dialog was open. When the postazione check
    ''' fails, the dialog is never shown and the method returns the current ValoreRitorno.
    ''' </summary>
    Public Function ShowDialogConDati(ByVal NomeServer As String, _
                                      ByVal NomeDataBase As String, _
                                      ByVal ConnectionTimeOut As Short, _
                                      ByVal Organizzazione As Guid, _
                                      ByVal Area As Guid, _
                                      ByVal Sito As Guid, _
                                      ByVal Building As Guid, _
                                      ByVal Piano As Guid, _
                                      ByVal Room As Guid, _
                                      ByVal Postazione As Guid, _
                                      ByRef NodoPostazione As TreeNode) As Boolean

        ' Stays False unless the postazione is GUID_NULLO or the count query finds exactly one
        ' matching row.
        Dim ValoriValidi As Boolean = False

        Dim LanleRixTransactionConnection As SqlConnection

        '
        '
        Dim ErroreDBMS As Boolean = False
        Dim Stringa As String = ""
        Dim Comando As SqlCommand
        Dim LanleRixDataReader As SqlDataReader = Nothing
        Dim Messaggio As String = ""

        '
        ''''' inizializzo il controllo (la prima volta se non già fatto)
        InizializzaControllo(NomeServer, _
                              NomeDataBase, _
                              ConnectionTimeOut)

        '''''
        ''''' metto in variabili private i parametri passati
        '''''
        SIDOrganizzazione = Organizzazione
        SIDArea = Area
        SIDSito = Sito
        SIDBuilding = Building
        SIDPiano = Piano
        SIDRoom = Room
        SIDPostazione = Postazione
        NodoAlberoPostazione = NodoPostazione

        '''''
        ''''' verifico la validità dei parametri di input
        ''''' 1) la postazione deve essere valida
        '''''
        If SIDPostazione = GUID_NULLO Then

            ValoriValidi = True

        Else
            '''''
            ''''' la postazione deve esistere,
            '''''
            LanleRixTransactionConnection = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer, NomeDataBase))

            Try
                LanleRixTransactionConnection.Open()
            Catch ex As Exception
                ErroreDBMS = True
                Messaggio = ex.Message
            End Try
            ' Each database step records a failure in ErroreDBMS and Messaggio instead of
            ' throwing, so later steps are skipped and the message is shown once.
            If Not ErroreDBMS Then

                ' Counts rows matching both organizzazione and postazione, so a postazione
                ' belonging to another organizzazione gives 0 and is rejected.
                Stringa = "Select count(*)"
                Stringa &= " from Postazioni"
                Stringa &= " where SIDOrganizzazione = @SIDOrganizzazione"
                Stringa &= "   and SIDPostazione = @SIDPostazione"

                Comando = New SqlCommand(Stringa, _
                                          LanleRixTransactionConnection)
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                Comando.Parameters.AddWithValue("@SIDPostazione", SIDPostazione)
                Try
                    LanleRixDataReader = Comando.ExecuteReader
                Catch ex As Exception
                    ErroreDBMS = True
                    Messaggio = ex.Message
                End Try
                If Not ErroreDBMS Then
                    With LanleRixDataReader
                        ' Count(*) returns one row even when nothing matches. If no row came back,
                        ' ValoriValidi stays False and no message is shown.
                        If .HasRows Then
                            '
                            ' abbiamo un record
                            '
                            .Read()
                            ' Only a count of exactly 1 is accepted. For example, 0 (missing) and
                            ' 2 (duplicated) both show the "does not exist" message.
                            If .GetInt32(0) = 1 Then
                                ValoriValidi = True
                            Else
                                MsgBox(My.Resources.La_postazione_selezionata_non_esiste, MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                            End If

                        End If
                        ' The reader is closed before the connection is closed below.
                        .Close()
                    End With
                Else
                    MsgBox(Messaggio, MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                End If

                LanleRixTransactionConnection.Close()

            Else

                MsgBox(Messaggio, MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, My.Resources.Attenzione)

            End If

        End If

        '''''
        ''''' se i valori sono validi posso passarli all'oggetto che fa da proprietà
        ''''' e visualizzare il tutto...
        '''''
        If ValoriValidi Then
            ' Passes the full hierarchy to the embedded control. The OK and Applica handlers later
            ' read the values they save back from this control.
            OggettoProprietàPostazione301.CaricaDati(NomeServer, _
                                                   NomeDataBase, _
                                                   ConnectionTimeOut, _
                                                   SIDOrganizzazione, _
                                                   SIDArea, _
                                                   SIDSito, _
                                                   SIDBuilding, _
                                                   SIDPiano, _
                                                   SIDRoom, _
                                                   SIDPostazione)

            ' se il valore non è una postazione nuova faccio il refresh
            If SIDPostazione <> GUID_NULLO Then
                ' An existing postazione is reloaded from the database; a GUID_NULLO postazione
                ' keeps whatever CaricaDati set up.
                OggettoProprietàPostazione301.RefreshPostazione()
            End If
            ' Title is set before ShowDialog; the Load handler sets the same text again through
            ' GlobalizzaControlli.
            Me.Text = My.Resources.Proprietà_postazione & " " & OggettoProprietàPostazione301.DescrizionePostazione

            ' e visualizzo
            Me.ShowDialog()

        End If

        ' ShowDialog blocks until the form closes, so this value reflects any OK or Applica save
        ' made during the dialog.
        Return ValoreRitorno

    End Function


    ''' <summary>
    ''' Runs when ShowDialog first displays the form, after ShowDialogConDati has already loaded the
    ''' embedded control.
    ''' </summary>
    Private Sub FormProprietàPostazione301_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim IndiceTab As Integer = 0

        '''''
        ''''' globalizzazione della form
        '''''
        GlobalizzaControlli()

        '''''
        ''''' imposto il tabindex del controllo
        '''''
        OggettoProprietàPostazione301.TabIndex = IndiceTab
        ' Tab order runs property control 0, Help 1, Salva 2, InviaA 3, OK 4, Annulla 5;
        ' ButtonApplica is not renumbered here.
        IndiceTab += 1
        ButtonHelp.TabIndex = IndiceTab
        IndiceTab += 1
        ButtonSalva.TabIndex = IndiceTab
        IndiceTab += 1
        ButtonInviaA.TabIndex = IndiceTab
        IndiceTab += 1
        ButtonOK.TabIndex = IndiceTab
        IndiceTab += 1
        ButtonAnnulla.TabIndex = IndiceTab

        ' The form is not yet visible during Load, so this focus request may not take effect; the
        ' Shown handler sets the initial focus again.
        OggettoProprietàPostazione301.Focus()

    End Sub

    Private Sub FormSchedaPostazione301_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        ' Runs once the form is visible, so the embedded control can place its own first focus.
        OggettoProprietàPostazione301.SetFocusIniziale()
    End Sub

    ''''
    '''' routine di globalizzazione
    ''''
    Public Sub GlobalizzaControlli()

        ' Builds the title from the embedded control's current description, so it shows the loaded
        ' postazione only after CaricaDati has run.
        Me.Text = My.Resources.Proprietà_postazione & " " & OggettoProprietàPostazione301.DescrizionePostazione

        ButtonOK.Text = My.Resources.OK
        ButtonAnnulla.Text = My.Resources.Annulla
        ButtonApplica.Text = My.Resources.Applica

    End Sub

    ''' <summary>
    ''' Handles every close path: the window's close box, Annulla and OK. OK clears
    ''' SwValoriModificati before closing, so a successful save closes without asking.
    ''' </summary>
    Private Sub FormProprietàPostazione301_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

        '''''
        ''''' se sono stati cambiati i valori
        ''''' emetto un messaggio di conferma per la perdita delle modifiche
        '''''
        '''''
        If OggettoProprietàPostazione301.SwValoriModificati Then

            ' Yes lets the close go ahead and drops the unsaved edits; No cancels the close and
            ' keeps the dialog open with the edits intact.
            If MsgBox(My.Resources.Alcuni_valori_sono_stati_modificati_Procedendo_le_modifiche_andranno_perdute_Vuoi_proseguire, _
                      MsgBoxStyle.Exclamation Or MsgBoxStyle.YesNo, _
                      My.Resources.Attenzione) = MsgBoxResult.Yes Then

                e.Cancel = False

            Else

                e.Cancel = True

            End If

        Else

            e.Cancel = False

        End If


    End Sub
    Private Sub ButtonHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click

        ' Opens the help topic for this property sheet from the Help35 help file.
        Dim Classe As Help35 = New Help35

        Dim ModuliComuni As ModuliComuni.ModuliComuni = New ModuliComuni.ModuliComuni(30)

        ModuliComuni.ShowHelp(Me, Classe.HelpFile, HelpNavigator.Topic, Classe.TPAssetSchedePostazioneProprietà)

    End Sub

    ''' <summary>
    ''' Exports the postazione to XML using the identifiers held by the embedded control, not the
    ''' form's own SID fields.
    ''' </summary>
    Private Sub ButtonSalva_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSalva.Click

        '''''
        ''''' salvataggio della pagina ed invio dello stesso
        '''''
        Dim ModuliComuni As ModuliComuni.ModuliComuni = New ModuliComuni.ModuliComuni(ConnectionTimeOut_internal)
        ModuliComuni.SalvaOggettoPostazioneXML(NomeServer_internal, NomeDataBase_internal, _
                                            OggettoProprietàPostazione301.SIDOrganizzazione, _
                                            OggettoProprietàPostazione301.SIDPostazione)

    End Sub


    ''' <summary>
    ''' Exports the postazione to an XML attachment file, then opens a new Outlook mail with that
    ''' file attached for the user to send.
    ''' </summary>
    Private Sub ButtonInviaA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonInviaA.Click


        Dim ModuliComuni As ModuliComuni.ModuliComuni = New ModuliComuni.ModuliComuni(ConnectionTimeOut_internal)
        Dim NomeAllegato As String = ""

        ' Uses the form's stored SIDOrganizzazione and SIDPostazione. The returned path is the
        ' file attached below.
        NomeAllegato = ModuliComuni.SalvaOggettoPostazioneXMLPerAllegatoMail(NomeServer_internal, NomeDataBase_internal, _
                                                                             SIDOrganizzazione, SIDPostazione, _
                                                                             OggettoProprietàPostazione301.DescrizionePostazione)
        '
        '
        Try
            ' Late-bound COM automation: when Outlook cannot be created, or any member call fails,
            ' the Catch shows the error text and no mail is opened.
            Dim OutlookApplication As Object = CreateObject("Outlook.application")
            Dim VersioneWord As Short
            VersioneWord = Val(OutlookApplication.GetNameSpace("MAPI").Application.Version)
            Dim NewMsg As Object = OutlookApplication.createitem(0)
            '            
            NewMsg.Subject = My.Resources.Invio_postazione & ": " & OggettoProprietàPostazione301.DescrizionePostazione
            ' Adds the exported file as an attachment. The message is only displayed, not sent, so
            ' the user can still edit or discard it.
            NewMsg.Attachments.Add(NomeAllegato, 1)
            '
            ' visualizza mail
            NewMsg.Display()
            '
        Catch ex As Exception
            MsgBox(My.Resources.Impossibile_spedire_l_allegato_per_posta_Il_sistema_ha_risposto_con_il_messaggio & " " & ex.Message, MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End Try

    End Sub
    ''' <summary>
    ''' Closing goes through the Closing handler, which asks for confirmation when edits are
    ''' pending.
    ''' </summary>
    Private Sub ButtonAnnulla_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click
        Me.Close()
    End Sub
    Private Sub OggettoProprietàPostazione301_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OggettoProprietàPostazione301.Load

    End Sub

    ''' <summary>
    ''' Raised by the embedded control when its edits are dropped; clears the flag so closing no
    ''' longer asks and the Applica button turns off.
    ''' </summary>
    Private Sub OggettoProprietàPostazione301_ValoriModificatiAbbandonati() Handles OggettoProprietàPostazione301.ValoriModificatiAbbandonati

        ' segno che non ho modificato nulla
        OggettoProprietàPostazione301.SwValoriModificati = False

        ' spengo il pulsante "applica"
        ButtonApplica.Enabled = False

        Me.Text = My.Resources.Proprietà_postazione & " " & OggettoProprietàPostazione301.DescrizionePostazione
    End Sub

    ''' <summary>
    ''' Raised by the embedded control on the first edit; sets the flag that the Closing handler
    ''' checks.
    ''' </summary>
    Private Sub OggettoProprietàPostazione301_ValoriDaModificare() Handles OggettoProprietàPostazione301.ValoriDaModificare

        ' segno che ho modificato
        OggettoProprietàPostazione301.SwValoriModificati = True

        ' accendo il pulsante "applica"
        If SIDPostazione <> GUID_NULLO Then
            ButtonApplica.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Saves through SPPostazioneCreaOModifica and closes the form only on success; on failure the
    ''' form stays open with the edits in place.
    ''' </summary>
    Private Sub ButtonOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonOK.Click

        '''''
        ''''' salvataggio effettivo
        '''''

        Dim CustomValues As XElement = <CustomValues/>

        With OggettoProprietàPostazione301
            ' Every identifier and field comes from the embedded control; all other arguments are
            ' fixed literals or module constants.
            LogiXSP_internal.SPPostazioneCreaOModifica(NomeServer_internal, NomeDataBase_internal, _
                                                            False, _
                                                            .SIDOrganizzazione, _
                                                            .SIDArea, _
                                                            .SIDSito, _
                                                            .SIDBuilding, _
                                                            .SIDPiano, _
                                                            .SIDRoom, _
                                                            .SIDPostazione, _
                                                            .Contenitore, _
                                                            False, _
                                                            GUID_POSTAZIONE_PREDEFINITA, _
                                                            "", _
                                                            "", _
                                                            .DescrizionePostazione, _
                                                            "", False, _
                                                            .UtenteDominioAssociato, _
                                                            Nothing, _
                                                            .Telefono, .Telefono2, _
                                                            .TelefonoMobile, .TelefonoFax, _
                                                            .TelefonoAbitazione, .TelefonoAbitazione2, _
                                                            .EMail, "", "", _
                                                            GUID_NULLO, GUID_NULLO, GUID_NULLO, False, False, _
                                                            GUID_NULLO, GUID_NULLO, GUID_NULLO, GUID_NULLO, _
                                                            GUID_NULLO, GUID_NULLO, GUID_NULLO, GUID_NULLO, _
                                                            GUID_NULLO, "", GUID_NULLO, "", GUID_NULLO, "", _
                                                            .NotePostazione, _
                                                            DATA_DUMMY, _
                                                            CustomValues)
        End With

        '''''
        ''''' se tutto è andato bene...
        '''''
        '''''
        If Not LogiXSP_internal.ErroreProcedura Then

            ValoreRitorno = True

            ' segno che ho salvato
            OggettoProprietàPostazione301.SwValoriModificati = False

            ''''' aggiorno l'icona e la descrizione sull'albero
            If SIDPostazione <> GUID_NULLO Then
                NodoAlberoPostazione.Text = OggettoProprietàPostazione301.DescrizionePostazione

                ' The icon key is chosen by Contenitore; ImageList IndexOfKey returns -1 when the
                ' key is not in the dynamic image list.
                If OggettoProprietàPostazione301.Contenitore = False Then
                    NodoAlberoPostazione.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE)
                    NodoAlberoPostazione.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE)
                Else
                    NodoAlberoPostazione.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE_CONTENITORE)
                    NodoAlberoPostazione.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE_CONTENITORE)
                End If

            End If

            Me.Close()

        Else
            '''''
            ''''' c'è stato un errore: lo emetto
            '''''
            MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, My.Resources.Attenzione)

        End If

    End Sub

    ''' <summary>
    ''' Runs the same save as ButtonOK_Click but keeps the form open. A successful Applica still
    ''' makes ShowDialogConDati return True even if the user then closes without saving again.
    ''' </summary>
    Private Sub ButtonApplica_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonApplica.Click

        '''''
        ''''' salvataggio effettivo
        '''''

        Dim CustomValues As XElement = <CustomValues/>

        With OggettoProprietàPostazione301
            ' Argument list matches the one in ButtonOK_Click; a change to the save call has to be
            ' made in both places.
            LogiXSP_internal.SPPostazioneCreaOModifica(NomeServer_internal, NomeDataBase_internal, _
                                                            False, _
                                                            .SIDOrganizzazione, _
                                                            .SIDArea, _
                                                            .SIDSito, _
                                                            .SIDBuilding, _
                                                            .SIDPiano, _
                                                            .SIDRoom, _
                                                            .SIDPostazione, _
                                                            .Contenitore, _
                                                            False, _
                                                            GUID_POSTAZIONE_PREDEFINITA, _
                                                            "", _
                                                            "", _
                                                            .DescrizionePostazione, _
                                                            "", False, _
                                                            .UtenteDominioAssociato, _
                                                            Nothing, _
                                                            .Telefono, .Telefono2, _
                                                            .TelefonoMobile, .TelefonoFax, _
                                                            .TelefonoAbitazione, .TelefonoAbitazione2, _
                                                            .EMail, "", "", _
                                                            GUID_NULLO, GUID_NULLO, GUID_NULLO, False, False, _
                                                            GUID_NULLO, GUID_NULLO, GUID_NULLO, GUID_NULLO, _
                                                            GUID_NULLO, GUID_NULLO, GUID_NULLO, GUID_NULLO, _
                                                            GUID_NULLO, "", GUID_NULLO, "", GUID_NULLO, "", _
                                                            .NotePostazione, _
                                                            DATA_DUMMY, _
                                                            CustomValues)
        End With

        '''''
        ''''' se tutto è andato bene...
        '''''
        '''''
        If Not LogiXSP_internal.ErroreProcedura Then

            ValoreRitorno = True

            ' segno che ho salvato
            OggettoProprietàPostazione301.SwValoriModificati = False

            ''''' aggiorno l'icona e la descrizione sull'albero
            If SIDPostazione <> GUID_NULLO Then
                NodoAlberoPostazione.Text = OggettoProprietàPostazione301.DescrizionePostazione
                If OggettoProprietàPostazione301.Contenitore = False Then
                    NodoAlberoPostazione.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE)
                    NodoAlberoPostazione.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE)
                Else
                    NodoAlberoPostazione.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE_CONTENITORE)
                    NodoAlberoPostazione.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE_CONTENITORE)
                End If
            End If

            ' Disabled until the embedded control raises ValoriDaModificare again for a new edit.
            ButtonApplica.Enabled = False

        Else
            '''''
            ''''' c'è stato un errore: lo emetto
            '''''
            MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, My.Resources.Attenzione)

        End If

    End Sub

End Class
