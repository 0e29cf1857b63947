' A Windows Forms panel that edits one support contract: its description, type, expiry date and
' ticket counts. The panel reads the contract from the Contratti table, shows it in the controls,
' tracks edits, checks them and saves them through the SP stored-procedure wrapper. A host calls
' CaricaDati first with the connection data and the organisation and contract ids. The private
' fields sit between database and controls: PopolaControllo copies them to the controls, and each
' change handler copies control values back, so ValidazioneCampi and SPContrattoCreaOModifica work
' only on the fields. The FinestraInCaricamento flag silences the ValoriModificati and
' ValoriSalvati events while the form is loading.
Imports System.Data.SqlClient

Imports LanleRix.StoredProcedures
Imports LanleRix.Registry

Public Class ProprietàContratto250

   ''' <summary>
   ''' Set by the first InizializzaControllo call so that connection settings and helpers are
   ''' created only once per control instance.
   ''' </summary>
   Private SwControlloInizializzato_internal As Boolean = False
   ''' <summary>
   ''' Starts True so that no event is raised before Load has run; a CaricaDati call made before the
   ''' form loads therefore fills the controls silently.
   ''' </summary>
   Private FinestraInCaricamento_internal As Boolean = True

   Private NomeServer_internal As String = ""
   Private NomeDatabase_internal As String = ""
   Private ConnectionTimeOut_internal As Short = 30
   Private SIDOrganizzazione_internal As Guid = GUID_NULLO
   Private SIDContratto_internal As Guid = GUID_NULLO

   Private LogiXSP_internal As SP
   Private ChiaviRegistro_internal As ChiaviRegistro

   ''' <summary>
   ''' Short date format read from the registry keys at initialisation and handed to the date picker
   ''' in PopolaControllo.
   ''' </summary>
   Private FormatoDataBreve_internal As String = ""

   Private DescrizioneContratto_internal As String = ""
   ''' <summary>
   ''' DATA_DUMMY marks "no expiry date"; ValidazioneCampi rejects it for the A_SCADENZA type and
   ''' writes it back for the other two types.
   ''' </summary>
   Private DataScadenzaContratto_internal As Date = DATA_DUMMY
   Private NumeroTicketMax_internal As Integer = 0
   Private NumeroTicketUsati_internal As Integer = 0
   Private TipoContratto_internal As TipoContrattoAssistenza = 0

   Public Event ValoriModificati()
   Public Event ValoriSalvati()

   ''' <summary>
   ''' Raises the loading flag around the setup so that any change event fired by these assignments
   ''' does not reach ModificaValori.
   ''' </summary>
   Private Sub ProprietàContratto300_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

      FinestraInCaricamento_internal = True

      GlobalizzaControlli()

      'Alcuni screen reader non riconoscono gli oggetti DateTimePicker custom
      CalendarioPersonalizzatoDataScadenzaContratto.Format = DateTimePickerFormat.Short

      'Alcune label vengono colorate di sfondo. Così è possibile evitare 
      'problemi legati a contrasto e simili
      LabelDescrizioneContratto.BackColor = Color.Transparent
      RadioButtonContrattoIndeterminato.BackColor = Color.Transparent
      RadioButtonContrattoAScadenza.BackColor = Color.Transparent
      RadioButtonContrattoPerTicket.BackColor = Color.Transparent
      LabelNumeroTicketUsati1.BackColor = Color.Transparent

      ' Tab order runs from 0 to 5: description, the three contract-type buttons, expiry date,
      ' then maximum tickets.
      Dim Tab As Integer = 0
      TextBoxDescrizioneContratto.TabIndex = Tab
      Tab = Tab + 1

      RadioButtonContrattoIndeterminato.TabIndex = Tab
      Tab = Tab + 1
      RadioButtonContrattoAScadenza.TabIndex = Tab
      Tab = Tab + 1
      RadioButtonContrattoPerTicket.TabIndex = Tab
      Tab = Tab + 1

      CalendarioPersonalizzatoDataScadenzaContratto.TabIndex = Tab
      Tab = Tab + 1

      TextBoxNumeroTicketMax.TabIndex = Tab

      FinestraInCaricamento_internal = False

   End Sub

   Public Sub SetFocusIniziale()

      TextBoxDescrizioneContratto.Focus()

   End Sub

   ''' <summary>
   ''' Replaces the designer captions with localised strings from the resources; Load calls it, and
   ''' it can be called again to refresh the texts.
   ''' </summary>
   Public Sub GlobalizzaControlli()

      LabelDescrizioneContratto.Text = My.Resources.Descrizione_contratto

      TabPageGenerale.Text = My.Resources.Generale

      RadioButtonContrattoIndeterminato.Text = My.Resources.Senza_scadenza
      RadioButtonContrattoAScadenza.Text = My.Resources.Con_scadenza
      RadioButtonContrattoPerTicket.Text = My.Resources.Per_ticket

      LabelNumeroTicketUsati1.Text = My.Resources.Ticket_utilizzati

   End Sub

   ''' <summary>
   ''' Only the first call stores its arguments; later calls with another server, database or
   ''' timeout are ignored.
   ''' </summary>
   Private Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short)

      If SwControlloInizializzato_internal = False Then

         SwControlloInizializzato_internal = True

         NomeServer_internal = NomeServer
         NomeDatabase_internal = NomeDatabase
         ConnectionTimeOut_internal = ConnectionTimeOut

         LogiXSP_internal = New SP(ConnectionTimeOut)
         ChiaviRegistro_internal = New ChiaviRegistro()

         ' The format is read once here, so a registry change takes effect only in a new control
         ' instance.
         FormatoDataBreve_internal = ChiaviRegistro_internal.FormatoDataBreve

      End If

   End Sub

   ''' <summary>
   ''' Returns False only when RefreshOggetto fails to open the connection or run the query; a new
   ''' contract always returns True.
   ''' </summary>
   Public Function CaricaDati(ByVal NomeServer As String, _
                              ByVal NomeDatabase As String, _
                              ByVal ConnectionTimeOut As Short, _
                              ByVal SIDOrganizzazione As Guid, _
                              ByVal SIDContratto As Guid _
                             ) As Boolean

      Dim Risultato As Boolean

      InizializzaControllo(NomeServer, NomeDatabase, ConnectionTimeOut)

      SIDOrganizzazione_internal = SIDOrganizzazione
      SIDContratto_internal = SIDContratto

      ' Editing is re-enabled here because RefreshOggetto disables these controls when an earlier
      ' load found no matching row.
      TextBoxDescrizioneContratto.Enabled = True
      RadioButtonContrattoIndeterminato.Enabled = True
      RadioButtonContrattoAScadenza.Enabled = True
      RadioButtonContrattoPerTicket.Enabled = True

      ' GUID_NULLO as contract id means a new contract: fields are reset, shown, and given the
      ' localised default description.
      If SIDContratto_internal <> GUID_NULLO Then
         'Contratto esistente. Necessario caricare i dati dal database
         Risultato = RefreshOggetto()
      Else
         'Nuovo contratto. I valori sono impostati nel blocco seguente
         Risultato = True
         ResettaControllo()
         PopolaControllo()

         DescrizioneContratto_internal = My.Resources.Nuovo_contratto
         TextBoxDescrizioneContratto.Text = DescrizioneContratto_internal
      End If

      SalvaValori()

      Return Risultato

   End Function

   ''' <summary>
   ''' Re-reads the contract row chosen by the organisation and contract ids and shows it. It
   ''' returns True even when no row matches; in that case the fields are cleared and the editing
   ''' controls are disabled.
   ''' </summary>
   Public Function RefreshOggetto() As Boolean

      Dim SqlCnnLanleRix As SqlConnection
      Dim SqlCmmLanleRix As SqlCommand

      Dim SqlDtrLanleRix As SqlDataReader = Nothing

      Dim SwErrore As Boolean
      Dim DescrizioneErrore As String = ""
      Dim Sql As String = ""

      Dim Indice As Integer

      ' A throwaway SP instance is used only to build the connection string from the stored server
      ' and database names.
      Dim LanleRixInternal As New SP(ConnectionTimeOut_internal)

      SqlCnnLanleRix = New SqlConnection(LanleRixInternal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))

      ' Open and query failures are caught and recorded in SwErrore, then shown in a critical
      ' message box; nothing is rethrown to the caller.
      Try
         SqlCnnLanleRix.Open()
      Catch ex As Exception
         SwErrore = True
         DescrizioneErrore = ex.Message
      End Try

      If SwErrore = False Then

         Sql = "Select DescrizioneContratto, TipoContratto, DataScadenzaContratto, NumeroTicketMax, NumeroTicketUsati"
         Sql = Sql & " from Contratti"
         Sql = Sql & " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
         Sql = Sql & "   and SIDContratto = '" & SIDContratto_internal.ToString & "'"

         SqlCmmLanleRix = New SqlCommand(Sql, SqlCnnLanleRix)

         Try
            SqlDtrLanleRix = SqlCmmLanleRix.ExecuteReader
         Catch ex As Exception
            SwErrore = True
            DescrizioneErrore = ex.Message
         End Try

         If SwErrore = False Then

            With SqlDtrLanleRix

               If .HasRows Then

                  ' At most the first row is read. The ordinals follow the column order of the
                  ' SELECT above, so reordering that list would break the typed getters.
                  .Read()
                  Indice = 0

                  DescrizioneContratto_internal = Trim(.GetString(0))
                  Indice = Indice + 1

                  ' GetByte means the TipoContratto column must come back as a single byte; any
                  ' other type makes the getter throw.
                  TipoContratto_internal = .GetByte(Indice)
                  Indice = Indice + 1

                  DataScadenzaContratto_internal = .GetDateTime(Indice)
                  Indice = Indice + 1

                  NumeroTicketMax_internal = .GetInt32(Indice)
                  Indice = Indice + 1

                  NumeroTicketUsati_internal = .GetInt32(Indice)

               Else

                  ' No matching row: the fields are cleared and every editing control is disabled,
                  ' so the user cannot edit a contract that is not there.
                  ResettaControllo()

                  TextBoxDescrizioneContratto.Enabled = False
                  RadioButtonContrattoIndeterminato.Enabled = False
                  RadioButtonContrattoAScadenza.Enabled = False
                  RadioButtonContrattoPerTicket.Enabled = False
                  CalendarioPersonalizzatoDataScadenzaContratto.Enabled = False
                  TextBoxNumeroTicketMax.Enabled = False
               End If

            End With

            ' Runs on both the found and not-found paths, so the controls always show the current
            ' field values.
            PopolaControllo()

         Else
            MsgBox(DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
         End If

         SqlCnnLanleRix.Close()

      Else
         MsgBox(DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
      End If

      ' Raised on every path, errors included, as long as the form is no longer loading.
      SalvaValori()

      Return Not SwErrore

   End Function

   ''' <summary>
   ''' Clears only the fields; the controls change only when PopolaControllo runs afterwards.
   ''' </summary>
   Public Sub ResettaControllo()

      DescrizioneContratto_internal = ""
      TipoContratto_internal = 0
      DataScadenzaContratto_internal = DATA_DUMMY
      NumeroTicketMax_internal = 0
      NumeroTicketUsati_internal = 0

   End Sub

   ''' <summary>
   ''' Setting Checked and Text here fires the change handlers, which write the same values back
   ''' into the fields and, once the form has loaded, raise ValoriModificati.
   ''' </summary>
   Public Sub PopolaControllo()

      TextBoxDescrizioneContratto.Text = DescrizioneContratto_internal
      ' Each type enables only the input it uses: a date for A_SCADENZA and a maximum ticket count
      ' for A_CONSUMO. A value matching none of the cases leaves the radio buttons and enabled
      ' states unchanged.
      Select Case TipoContratto_internal
         Case TipoContrattoAssistenza.SENZA_SCADENZA
            RadioButtonContrattoIndeterminato.Checked = True
            CalendarioPersonalizzatoDataScadenzaContratto.Enabled = False
            TextBoxNumeroTicketMax.Enabled = False
         Case TipoContrattoAssistenza.A_SCADENZA
            RadioButtonContrattoAScadenza.Checked = True
            CalendarioPersonalizzatoDataScadenzaContratto.Enabled = True
            TextBoxNumeroTicketMax.Enabled = False
         Case TipoContrattoAssistenza.A_CONSUMO
            RadioButtonContrattoPerTicket.Checked = True
            CalendarioPersonalizzatoDataScadenzaContratto.Enabled = False
            TextBoxNumeroTicketMax.Enabled = True
      End Select
      CalendarioPersonalizzatoDataScadenzaContratto.SetValue(DateTimePickerFormat.Custom, FormatoDataBreve_internal, "", DataScadenzaContratto_internal)
      ' The Integer counts are converted to text on assignment; the used count appears only in a
      ' label, because this panel never edits it.
      TextBoxNumeroTicketMax.Text = NumeroTicketMax_internal
      LabelNumeroTicketUsati2.Text = NumeroTicketUsati_internal

   End Sub

   Private Sub TextBoxDescrizioneContratto_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxDescrizioneContratto.TextChanged

      ' Trimmed before storing, so a description made only of spaces is kept as an empty string.
      DescrizioneContratto_internal = Trim(TextBoxDescrizioneContratto.Text)

      If FinestraInCaricamento_internal = False Then
         ModificaValori()
      End If

   End Sub

   Private Sub RadioButtonContrattoIndeterminato_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButtonContrattoIndeterminato.CheckedChanged

      ' CheckedChanged also fires on the button being unchecked, so the type and enabled states
      ' are set only on the one that became checked.
      If RadioButtonContrattoIndeterminato.Checked Then
         TipoContratto_internal = TipoContrattoAssistenza.SENZA_SCADENZA
         CalendarioPersonalizzatoDataScadenzaContratto.Enabled = False
         TextBoxNumeroTicketMax.Enabled = False
      End If

      If FinestraInCaricamento_internal = False Then
         ModificaValori()
      End If

   End Sub

   Private Sub RadioButtonContrattoAScadenza_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButtonContrattoAScadenza.CheckedChanged

      If RadioButtonContrattoAScadenza.Checked Then
         TipoContratto_internal = TipoContrattoAssistenza.A_SCADENZA
         CalendarioPersonalizzatoDataScadenzaContratto.Enabled = True
         TextBoxNumeroTicketMax.Enabled = False
      End If

      If FinestraInCaricamento_internal = False Then
         ModificaValori()
      End If

   End Sub

   Private Sub RadioButtonContrattoPerTicket_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButtonContrattoPerTicket.CheckedChanged

      If RadioButtonContrattoPerTicket.Checked Then
         TipoContratto_internal = TipoContrattoAssistenza.A_CONSUMO
         CalendarioPersonalizzatoDataScadenzaContratto.Enabled = False
         TextBoxNumeroTicketMax.Enabled = True
      End If

      If FinestraInCaricamento_internal = False Then
         ModificaValori()
      End If

   End Sub

   Private Sub CalendarioPersonalizzatoDataScadenzaContratto_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CalendarioPersonalizzatoDataScadenzaContratto.ValueChanged

      ' The picker's Valore becomes the stored expiry date directly; ValidazioneCampi later
      ' decides whether it is kept or replaced by DATA_DUMMY.
      DataScadenzaContratto_internal = CalendarioPersonalizzatoDataScadenzaContratto.Valore

      If FinestraInCaricamento_internal = False Then
         ModificaValori()
      End If

   End Sub

   Private Sub TextBoxNumeroTicketMax_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxNumeroTicketMax.TextChanged

      ' Val turns the text into a Double and stops at the first invalid character, so "12abc"
      ' gives 12 and "abc" gives 0. The clamp keeps CInt from overflowing: "99999999999" becomes
      ' 2147483647. CInt rounds halves to even, so "2.5" gives 2 and "3.5" gives 4.
      NumeroTicketMax_internal = CInt(Math.Max(Integer.MinValue, Math.Min(Integer.MaxValue, Val(TextBoxNumeroTicketMax.Text))))

      If FinestraInCaricamento_internal = False Then
         ModificaValori()
      End If

   End Sub

   Public ReadOnly Property NomeServer() As String
      Get
         Return NomeServer_internal
      End Get
   End Property

   Public ReadOnly Property NomeDatabase() As String
      Get
         Return NomeDatabase_internal
      End Get
   End Property

   Public ReadOnly Property ConnectionTimeOut() As Short
      Get
         Return ConnectionTimeOut_internal
      End Get
   End Property

   Public ReadOnly Property SIDOrganizzazione() As Guid
      Get
         Return SIDOrganizzazione_internal
      End Get
   End Property

   Public ReadOnly Property SIDContratto() As Guid
      Get
         Return SIDContratto_internal
      End Get
   End Property

   Public ReadOnly Property DescrizioneContratto() As String
      Get
         Return DescrizioneContratto_internal
      End Get
   End Property

   ''' <summary>
   ''' Both event helpers check the loading flag again, so a direct call during loading also stays
   ''' silent.
   ''' </summary>
   Private Sub ModificaValori()

      If FinestraInCaricamento_internal = False Then
         RaiseEvent ValoriModificati()
      End If

   End Sub

   Private Sub SalvaValori()

      If FinestraInCaricamento_internal = False Then
         RaiseEvent ValoriSalvati()
      End If

   End Sub

   ''' <summary>
   ''' Checks the fields for the chosen type and also normalises them, clearing the values that type
   ''' does not use. A failing check shows a message and returns False; any other type value passes
   ''' unchanged.
   ''' </summary>
   Private Function ValidazioneCampi() As Boolean

      Dim SwErrore As Boolean = False

      Select Case TipoContratto_internal
         Case TipoContrattoAssistenza.SENZA_SCADENZA
            DataScadenzaContratto_internal = DATA_DUMMY
            NumeroTicketUsati_internal = 0
         Case TipoContrattoAssistenza.A_SCADENZA
            ' An A_SCADENZA contract needs a real date; the DATA_DUMMY default means none was
            ' chosen.
            If DataScadenzaContratto_internal = DATA_DUMMY Then
               SwErrore = True
               MsgBox(My.Resources.Inserire_una_data_per_la_scadenza_del_contratto, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Else
               NumeroTicketUsati_internal = 0
            End If
         Case TipoContrattoAssistenza.A_CONSUMO
            ' Example: maximum 5 with 7 already used fails, while maximum 7 with 7 used passes and
            ' the date is cleared.
            If NumeroTicketMax_internal < NumeroTicketUsati_internal Then
               SwErrore = True
               MsgBox(My.Resources.Il_numero_di_ticket_massimo_non_può_essere_inferiore_al_numero_di_ticket_già_utilizzati, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Else
               DataScadenzaContratto_internal = DATA_DUMMY
            End If
      End Select

      Return Not SwErrore

   End Function

   ''' <summary>
   ''' Validates first and calls the stored procedure only when the fields pass. It returns True
   ''' only when the wrapper reports no ErroreProcedura, and only then raises ValoriSalvati.
   ''' </summary>
   Public Function SPContrattoCreaOModifica() As Boolean

      Dim Risultato As Boolean = False
      Dim LanleRixInternal As New SP(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal)
      If ValidazioneCampi() Then
         ' Only the contract fields come from this panel; the other arguments are fixed False,
         ' zero and empty values, plus the default priority and coverage types from the resources.
         ' The type is narrowed with CByte, matching the byte read in RefreshOggetto.
         LanleRixInternal.SPContrattoCreaOModifica(NomeServer_internal, NomeDatabase_internal, False, _
                                                SIDOrganizzazione_internal, GUID_NULLO, SIDContratto_internal, _
                                                DescrizioneContratto_internal, False, CByte(TipoContratto_internal), _
                                                DataScadenzaContratto_internal, _
                                                NumeroTicketMax_internal, NumeroTicketUsati_internal, _
                                                False, False, False, False, _
                                                0, False, 0, False, False, 0, False, 0, False, False, _
                                                "", "", False, False, "", "", _
                                                False, False, "", "", False, False, "", "", False, False, "", "", _
                                                "", "", False, False, "", "", "", "", False, False, "", "", _
                                                False, False, "", "", "", "", _
                                                "", _
                                                My.Resources.Tipo_priorità_predefinito, _
                                                My.Resources.Tipo_copertura_predefinito _
                                               )
         If Not LanleRixInternal.ErroreProcedura Then
            Risultato = True
            SalvaValori()
         Else
            Risultato = False
            MsgBox(LanleRixInternal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
         End If
      Else
         Risultato = False
      End If

      Return Risultato

   End Function

   Private Sub CalendarioPersonalizzatoDataScadenzaContratto_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CalendarioPersonalizzatoDataScadenzaContratto.Load

   End Sub

End Class
