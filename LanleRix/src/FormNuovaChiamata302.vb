''' <summary>
''' Modal dialog that creates a hardware ticket and hands its number and year back to the caller of
''' ShowDialogConDati.
''' </summary>
Public Class FormNuovaChiamata302
  'Nome dell'istanza su server SQL
  Private NomeServer_internal As String
  'Nome del database
  Private NomeDataBase_internal As String
  'Timeout di connessione
  Private ConnectionTimeOut_internal As Short
  Private VersioneDataBase_internal As Version

  Private SwControlloInizializzato_internal As Boolean = False
  Private LogiXSP_internal As StoredProcedures.SP
  Private ChiaviRegistro_internal As Registry.ChiaviRegistro

  Private SIDOrganizzazione As Guid
  Private AnnoRiferimento As Integer
  Private NumeroChiamata As Long

  'Dati su postazione, contatto e tipo guasto
  Private SIDPostazione As Guid
  Private SIDHardware As Guid
  Private NomeContatto As String
  Private TelefonoContatto As String
  Private EMailContatto As String
  Private SIDGuasto As Guid
  Private NoteGuasto As String

  'Dati su contratto
  Private SIDContratto As Guid
  Private SIDPriorità As Guid
  Private SIDCopertura As Guid

  'Dati sui flags
  Private SIDFlag1 As Guid
  Private NoteFlag1 As String
  Private SIDFlag2 As Guid
  Private NoteFlag2 As String
  Private SIDFlag3 As Guid
  Private NoteFlag3 As String

  'Dati su assegnazione al gruppo di supporto
  Private SIDGruppoSupporto As Guid

  Private Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short, ByVal VersioneDatabase As Version)
    ' Only the first call takes effect, so a later call with a different server or database is
    ' ignored for the life of this instance.
    If Not SwControlloInizializzato_internal Then
      SwControlloInizializzato_internal = True
      NomeServer_internal = NomeServer
      NomeDataBase_internal = NomeDatabase
      ConnectionTimeOut_internal = ConnectionTimeOut
      VersioneDataBase_internal = VersioneDatabase
      ' The timeout is fixed here, while the server and database names are passed again on each
      ' stored procedure call.
      LogiXSP_internal = New StoredProcedures.SP(ConnectionTimeOut)
      ChiaviRegistro_internal = New Registry.ChiaviRegistro
    End If
  End Sub

  ''' <summary>
  ''' Anno and Chiamata are written only after the modal dialog closes; Chiamata is -1 when
  ''' ButtonAnnulla was used, which Escape also triggers because it is the CancelButton.
  ''' </summary>
  Public Sub ShowDialogConDati(ByVal Server As String, ByVal DataBase As String, _
    ByVal ConnTimeOut As Short, ByVal VersioneDB As Version, _
    ByVal Organizzazione As Guid, _
    ByVal Hardware As Guid, _
    ByRef Anno As Integer, ByRef Chiamata As Long)

    'Inizializzazione del controllo
    InizializzaControllo(Server, DataBase, ConnTimeOut, VersioneDB)

    'Scrive all'interno del form gli identificatori di organizzazione e di hardware
    SIDOrganizzazione = Organizzazione
    SIDHardware = Hardware

    'Carica all'interno dell'oggetto ApriChiamata302 la organizzazione e l'hardware
    OggettoApriChiamata.CaricaDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, VersioneDataBase_internal, SIDOrganizzazione, SIDHardware, _
            ChiaviRegistro_internal.AperturaTicketAvvisaSeOggettoInGaranzia, _
            ModuloInizio.ChiaviRegistro_public.FormatoDataOraLunga, ModuloInizio.ChiaviRegistro_public.FormatoDataLunga)

    'Visualizza il form come finestra modale
    Me.ShowDialog()

    'Alla chiusura restituisce il numero ed anno di chiamata
    Anno = AnnoRiferimento
    Chiamata = NumeroChiamata
  End Sub

  Private Sub ButtonAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click
    ' -1 tells ShowDialogConDati's caller that no ticket was opened.
    NumeroChiamata = -1
    Me.Close()
  End Sub

  Private Sub ButtonApriChiamata_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonApriChiamata.Click
    Dim SwProcedi As Boolean

    'Carica, dall'oggetto, i dati relativi alla chiamata
    With OggettoApriChiamata
      'Dati su contatto
      NomeContatto = .NomeContatto
      TelefonoContatto = .TelefonoContatto
      EMailContatto = .EMailContatto

      'Dati su guasto e flags
      SIDGuasto = .SIDGuasto
      NoteGuasto = .NoteGuasto
      SIDFlag1 = .SIDFlag1
      NoteFlag1 = .NoteFlag1
      SIDFlag2 = .SIDFlag2
      NoteFlag2 = .NoteFlag2
      SIDFlag3 = .SIDFlag3
      NoteFlag3 = .NoteFlag3

      'Dati su contratto che si vuole assegnare
      SIDContratto = .SIDContratto
      SIDCopertura = .SIDCopertura
      SIDPriorità = .SIDPriorità

      'Dati sul gruppo di supporto
      SIDGruppoSupporto = .SIDGruppoSupporto
    End With

    'Controlla associazioni a tipo di guasto
    If ChiaviRegistro_internal.AperturaTicketAvvisaSeCodiceGuastoMancante And SIDGuasto = GUID_SISTEMA Then
      If MsgBox(My.Resources.Resources.Tipo_guasto_non_specificato_Vuoi_procedere_ugualmente, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Resources.Attenzione) = MsgBoxResult.Yes Then
        SwProcedi = True
      Else
        SwProcedi = False
      End If
    Else
      SwProcedi = True
    End If

    'Controlla se sono presenti i dati su contratto
    If SwProcedi Then
      ' Priority and coverage share the incomplete-contract setting, so enabling it can raise two
      ' questions in a row.
      If ChiaviRegistro_internal.AperturaTicketAvvisaSeDatiContrattoIncompleti And SIDPriorità = GUID_SISTEMA Then
        If MsgBox(My.Resources.Resources.Priorità_del_contratto_non_specificata_Vuoi_procedere_ugualmente, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Resources.Attenzione) = MsgBoxResult.Yes Then
          SwProcedi = True
        Else
          SwProcedi = False
        End If
      Else
        SwProcedi = True
      End If
    End If

    If SwProcedi Then
      If ChiaviRegistro_internal.AperturaTicketAvvisaSeDatiContrattoIncompleti And SIDCopertura = GUID_SISTEMA Then
        If MsgBox(My.Resources.Resources.Copertura_del_contratto_non_specificata_Vuoi_procedere_ugualmente, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Resources.Attenzione) = MsgBoxResult.Yes Then
          SwProcedi = True
        Else
          SwProcedi = False
        End If
      Else
        SwProcedi = True
      End If
    End If

    'Controlla se sono compilati i dati obbligatori e in questo caso procede con l'apertura della chiamata
    If SwProcedi Then
      'Controllo su nome del contatto
      If ChiaviRegistro_internal.AperturaTicketAvvisaSeDatiUtenteIncompleti And Trim(NomeContatto) = "" Then
        If MsgBox(My.Resources.Resources.Nome_del_contatto_non_specificato_Vuoi_procedere_ugualmente, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Resources.Attenzione) = MsgBoxResult.Yes Then
          SwProcedi = True
        Else
          SwProcedi = False
        End If
      Else
        SwProcedi = True
      End If

      If SwProcedi Then
        'Controllo sul telefono del contatto
        If ChiaviRegistro_internal.AperturaTicketAvvisaSeDatiUtenteIncompleti And Trim(TelefonoContatto) = "" Then
          If MsgBox(My.Resources.Resources.Telefono_del_contatto_non_specificato_Vuoi_procedere_ugualmente, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Resources.Attenzione) = MsgBoxResult.Yes Then
            SwProcedi = True
          Else
            SwProcedi = False
          End If
        Else
          SwProcedi = True
        End If
      End If

      If SwProcedi Then
        'Controllo sulla e-mail del contatto
        If ChiaviRegistro_internal.AperturaTicketAvvisaSeDatiUtenteIncompleti And Trim(EMailContatto) = "" Then
          If MsgBox(My.Resources.Resources.Indirizzo_e_mail_del_contatto_non_specificato_Vuoi_procedere_ugualmente, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Resources.Attenzione) = MsgBoxResult.Yes Then
            SwProcedi = True
          Else
            SwProcedi = False
          End If
        Else
          SwProcedi = True
        End If
      End If

      If SwProcedi Then
        'Controllo su note di guasto
        If ChiaviRegistro_internal.AperturaTicketAvvisaSeDatiGuastoIncompleti And Trim(NoteGuasto) = "" Then
          If MsgBox(My.Resources.Resources.Note_guasto_non_specificate_Vuoi_procedere_ugualmente, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Resources.Attenzione) = MsgBoxResult.Yes Then
            SwProcedi = True
          Else
            SwProcedi = False
          End If
        Else
          SwProcedi = True
        End If
      End If

      If SwProcedi Then
        'Apre la chiamata
        LogiXSP_internal.SPChiamataCreaOModifica(NomeServer_internal, NomeDataBase_internal, False, SIDOrganizzazione, 0, 0, StoredProcedures.TipoOggettoChiamata.OGGETTO_HARDWARE, SIDHardware, GUID_NULLO, _
         NomeContatto, TelefonoContatto, EMailContatto, "", "", SIDGuasto, GUID_NULLO, GUID_NULLO, NoteGuasto, _
         SIDContratto, SIDCopertura, SIDPriorità, GUID_NULLO, GUID_NULLO, SIDGruppoSupporto, GUID_NULLO, "", DATA_DUMMY, 0, SIDFlag1, NoteFlag1, SIDFlag2, NoteFlag2, SIDFlag3, NoteFlag3, Nothing, Nothing)

        'Aggiorna le variabili con il numero della chiamata
        NumeroChiamata = LogiXSP_internal.NumeroChiamata
        AnnoRiferimento = LogiXSP_internal.AnnoRiferimento

        'Mostra i risultati positivi dell'apertura della chiamata
        If Not LogiXSP_internal.ErroreProcedura Then
          'Identifica il numero assegnato alla chiamata
          MsgBox(My.Resources.Resources.Chiamata_aperta_correttamente_con_il_numero & " " & CStr(NumeroChiamata) & "-" & CStr(AnnoRiferimento) & ".", MsgBoxStyle.Information, My.Resources.Resources.Nuova_chiamata)
          'Chiude la maschera
          Me.Close()
        Else
          ' On failure the dialog stays open with its data intact, so the user can retry or
          ' cancel.
          MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
        End If
      End If
    End If
  End Sub

  Private Sub OggettoApriChiamata_DisabilitaAperturaChiamata()
    'Se devo attendere prima di aprire la chiamata, disabilita la creazione fino ad abilitazione degli elementi
    ButtonApriChiamata.Enabled = False
  End Sub

  Private Sub FormNuovaChiamata_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    GlobalizzaControlli()

    '---------- Ordinamento TAB ----------
    Dim IndiceTab As Integer = 0

    ' Tab order runs from the embedded ticket control to Help, then Open, then Cancel.
    OggettoApriChiamata.TabIndex = IndiceTab : IndiceTab += 1
    ButtonHelp.TabIndex = IndiceTab : IndiceTab += 1
    ButtonApriChiamata.TabIndex = IndiceTab : IndiceTab += 1
    ButtonAnnulla.TabIndex = IndiceTab
  End Sub

  Public Sub GlobalizzaControlli()
    ' Replaces the designer's resource texts with localized strings; ButtonHelp's text is left as
    ' the designer set it.
    Text = My.Resources.Resources.Apertura_ticket
    ButtonApriChiamata.Text = My.Resources.Resources.Apri_ticket
    ButtonAnnulla.Text = My.Resources.Resources.Annulla
  End Sub

  Private Sub ButtonHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click
    Dim Help As New StoredProcedures.Help35
    Dim ModuliComuni As New ModuliComuni.ModuliComuni(30)

    ModuliComuni.ShowHelp(Me, Help.HelpFile, CStr(HelpNavigator.Topic), Help.TPHelpDeskTicketApertura)
  End Sub
End Class
