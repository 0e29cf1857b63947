''' <summary>
''' Collects the details for opening tickets on several pieces of hardware at once, then hands them
''' to FormNuovaChiamataMultiplaLog250. ShowDialogConDati stores the connection settings and passes
''' them, with the hardware list, to the embedded OggettoApriChiamataMultipla so it can load its
''' data. It then shows this form modally. When the user confirms, the values entered in that
''' control are copied into this form's fields and checked against warnings that registry settings
''' switch on. If the checks pass, the values go to the log form along with the caller's progress
''' bar. Cancelling sets NumeroChiamata to -1 and closes.
''' </summary>
Public Class FormNuovaChiamataMultipla250

	Private SwControlloInizializzato_internal As Boolean = False	 'Indica se è stato inizializzato il controllo
	Private NomeServer_internal As String
	Private NomeDataBase_internal As String
	Private ConnectionTimeOut_internal As Short
	Private VersioneDataBase_internal As Version
	Private LogiXSP_internal As LanleRix.StoredProcedures.SP
	Private ChiaviRegistro_internal As LanleRix.Registry.ChiaviRegistro

	Private SIDOrganizzazione As Guid
	Private AnnoRiferimento As Integer
	Private NumeroChiamata As Long
	Private SIDPostazione As Guid
	''' <summary>
	''' Holds the caller's list reference; the same list goes to the embedded control for loading
	''' and later to the log form.
	''' </summary>
	Private ListaSIDHardware As SortedList

	Private SwUsaContattoSpecificatoManualmente As Boolean = False
	Private TipoTelefonoPreferenziale As LanleRix.Forms.TipoTelefono
	Private NomeContatto As String
	Private TelefonoContatto As String
	Private EMailContatto As String

	Private SIDGuasto As Guid
	Private NoteGuasto As String
	Private SIDContratto As Guid
	Private SIDPriorità As Guid
	Private SIDCopertura As Guid
	Private SIDFlag1 As Guid
	Private NoteFlag1 As String
	Private SIDFlag2 As Guid
	Private NoteFlag2 As String
	Private SIDFlag3 As Guid
	Private NoteFlag3 As String
	Private SIDGruppoSupporto As Guid
	Private SIDOperatoreDaAssegnare As Guid
	Private SwAssegnaChiamataDopoApertura As Boolean

	'mette in condizione il controllo di memorizzare i dati di connessione.
	Private Sub InizializzaControllo(ByVal NomeServer As String, _
									 ByVal NomeDatabase As String, _
									 ByVal ConnectionTimeOut As Short, _
									 ByVal VersioneDatabase As Version)

		' Only the first call stores anything, so if the same instance is shown again it keeps its
		' first server, database and timeout and ignores new ones.
		If Me.SwControlloInizializzato_internal = False Then

			Me.SwControlloInizializzato_internal = True

			'Memorizzo i dati di connessione
			Me.NomeServer_internal = NomeServer
			Me.NomeDataBase_internal = NomeDatabase
			Me.ConnectionTimeOut_internal = ConnectionTimeOut
			Me.VersioneDataBase_internal = VersioneDatabase

			Me.LogiXSP_internal = New LanleRix.StoredProcedures.SP(ConnectionTimeOut)
			Me.ChiaviRegistro_internal = New LanleRix.Registry.ChiaviRegistro()

		End If

	End Sub

	Overloads Sub ShowDialogConDati(ByVal Server As String, _
									ByVal DataBase As String, _
								   ByVal ConnTimeOut As Short, _
									ByVal VersioneDB As Version, _
								   ByRef ListaHardware As SortedList,
								   ByRef ProgressBarCaricamento As ProgressBar)

		Call Me.InizializzaControllo(Server, DataBase, ConnTimeOut, VersioneDB)

		Me.ListaSIDHardware = ListaHardware
		' Kept only so it can be handed to the log form once the tickets are confirmed.
		Me.ProgressBarCaricamentoDati = ProgressBarCaricamento

		' The long date format comes from the public registry keys in ModuloInizio, not from this
		' instance's ChiaviRegistro_internal.
		Me.OggettoApriChiamataMultipla.CaricaDati(Me.NomeServer_internal, _
												  Me.NomeDataBase_internal, _
												  Me.ConnectionTimeOut_internal, _
												  Me.VersioneDataBase_internal, _
												  Me.ListaSIDHardware, _
												  LanleRix.ModuloInizio.ChiaviRegistro_public.FormatoDataLunga)

		' Blocks until either ButtonAnnulla or ButtonApriChiamate closes the form.
		Me.ShowDialog()

	End Sub

	Private Sub ButtonAnnulla_Click(ByVal sender As System.Object, _
									ByVal e As System.EventArgs) Handles ButtonAnnulla.Click

		Me.NumeroChiamata = -1

		Me.Close()

	End Sub

	Private Sub ButtonApriChiamate_Click(ByVal sender As System.Object, _
										 ByVal e As System.EventArgs) Handles ButtonApriChiamate.Click

		Dim SwApriChiamata As Boolean

		' Values are read at click time; anything the user changes in the control after a blocked
		' attempt is picked up on the next click.
		With Me.OggettoApriChiamataMultipla

			Me.SwUsaContattoSpecificatoManualmente = .SwUsaContattoSpecificatoManualmente
			Me.TipoTelefonoPreferenziale = .TipoTelefonoPreferenziale
			Me.NomeContatto = .NomeContatto
			Me.TelefonoContatto = .TelefonoContatto
			Me.EMailContatto = .EMailContatto
			Me.SIDGuasto = .SIDGuasto
			Me.NoteGuasto = .NoteGuasto
			Me.SIDFlag1 = .SIDFlag1
			Me.NoteFlag1 = .NoteFlag1
			Me.SIDFlag2 = .SIDFlag2
			Me.NoteFlag2 = .NoteFlag2
			Me.SIDFlag3 = .SIDFlag3
			Me.NoteFlag3 = .NoteFlag3
			Me.SIDContratto = .SIDContratto
			Me.SIDCopertura = .SIDCopertura
			Me.SIDPriorità = .SIDPriorità
			Me.SIDGruppoSupporto = .SIDGruppoSupporto
			Me.SwAssegnaChiamataDopoApertura = .SwAssegnaChiamataDopoApertura

		End With


		' The operator comes from the Tag of the first selected row, which must hold a Guid or
		' CType throws. With no row selected, assignment after opening is switched off even if the
		' control had it on, and GUID_NULLO is passed.
		If Me.OggettoApriChiamataMultipla.GridOperatori.SelectedRows.Count > 0 Then
			Me.SIDOperatoreDaAssegnare = CType(Me.OggettoApriChiamataMultipla.GridOperatori.SelectedRows(0).Tag, Guid)

		Else
			Me.SwAssegnaChiamataDopoApertura = False
			Me.SIDOperatoreDaAssegnare = LanleRix.ModuloInizio.GUID_NULLO

		End If

		' GUID_SISTEMA marks a fault type that was never chosen; this is a hard stop, and the form
		' stays open with its data intact.
		If Me.SIDGuasto = LanleRix.ModuloInizio.GUID_SISTEMA Then

			MsgBox(My.Resources.Il_tipo_guasto_non_è_stato_specificato, MsgBoxStyle.Critical, _
				   My.Resources.Attenzione)

			Exit Sub

		End If

		' The three warnings form a chain, and each runs only while SwApriChiamata is still True.
		' For example, with the warning enabled and no priority set, answering No sets it False,
		' so the coverage and notes checks are skipped and nothing is opened. When the registry
		' warning is off, the check is simply passed.
		If Me.ChiaviRegistro_internal.AperturaTicketAvvisaSeDatiContrattoIncompleti _
		   And Me.SIDPriorità = LanleRix.ModuloInizio.GUID_SISTEMA Then

			If MsgBox(My.Resources.La_priorità_del_contratto_non_è_stata_specificata_Vuoi_procedere_ugualmente, _
					  MsgBoxStyle.YesNo + MsgBoxStyle.Question, _
					  My.Resources.Attenzione) = MsgBoxResult.Yes Then

				SwApriChiamata = True
			Else
				SwApriChiamata = False
			End If
		Else
			SwApriChiamata = True

		End If

		If SwApriChiamata Then

			' Same pattern as the priority check, applied to contract coverage.
			If Me.ChiaviRegistro_internal.AperturaTicketAvvisaSeDatiContrattoIncompleti _
			   And Me.SIDCopertura = LanleRix.ModuloInizio.GUID_SISTEMA Then

				If MsgBox(My.Resources.La_copertura_del_contratto_non_è_stata_specificata_Vuoi_procedere_ugualmente, _
						  MsgBoxStyle.YesNo + MsgBoxStyle.Question, _
						  My.Resources.Attenzione) = MsgBoxResult.Yes Then

					SwApriChiamata = True
				Else
					SwApriChiamata = False
				End If
			Else
				SwApriChiamata = True

			End If

		End If

		If SwApriChiamata Then

			If Me.ChiaviRegistro_internal.AperturaTicketAvvisaSeDatiGuastoIncompleti _
			   And Trim(Me.NoteGuasto) = "" Then

				If MsgBox(My.Resources.Note_guasto_non_specificate_Vuoi_procedere_ugualmente, _
						  MsgBoxStyle.YesNo + MsgBoxStyle.Question, _
						  My.Resources.Attenzione) = MsgBoxResult.Yes Then

					SwApriChiamata = True
				Else
					SwApriChiamata = False
				End If
			Else
				SwApriChiamata = True
			End If

		End If

		If SwApriChiamata Then

			Dim frmAperturaChiamataLog250 As New FormNuovaChiamataMultiplaLog250

			' This form is closed before the log form is shown, so only the log form is visible
			' while the tickets are processed. The log form is disposed once its dialog returns.
			Me.Close()

			frmAperturaChiamataLog250.ShowDialogConDati(Me.NomeServer_internal, Me.NomeDataBase_internal, _
										   Me.ConnectionTimeOut_internal, Me.VersioneDataBase_internal, _
										   Me.ListaSIDHardware, _
										   Me.SwUsaContattoSpecificatoManualmente, _
										   Me.TipoTelefonoPreferenziale, _
										   Me.NomeContatto, Me.TelefonoContatto, Me.EMailContatto, _
										   Me.SIDGuasto, Me.NoteGuasto, _
										   Me.SIDContratto, Me.SIDCopertura, Me.SIDPriorità, _
										   Me.SIDGruppoSupporto, Me.SwAssegnaChiamataDopoApertura, _
										   Me.SIDOperatoreDaAssegnare, _
										   Me.SIDFlag1, Me.NoteFlag1, _
										   Me.SIDFlag2, Me.NoteFlag2, _
										   Me.SIDFlag3, Me.NoteFlag3, _
										   Me.ProgressBarCaricamentoDati)
			frmAperturaChiamataLog250.Dispose()
		End If

	End Sub

	''' <summary>
	''' Once disabled, the open button is not re-enabled anywhere in this class.
	''' </summary>
	Private Sub OggettoApriChiamata_DisabilitaAperturaChiamata()

		Me.ButtonApriChiamate.Enabled = False

	End Sub

	Private ProgressBarCaricamentoDati As ProgressBar

	''' <summary>
	''' Texts are localized first, then tab order is assigned in sequence: the embedded control 0,
	''' help 1, open 2, cancel 3.
	''' </summary>
	Private Sub FormNuovaChiamata_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

		'globalizza tutti i controlli del pannello
		Me.GlobalizzaControlli()
		'imposta l'ordine di interattività dei controlli della maschera
		Dim OrdinamentoInterattivitàControlliMaschera As Integer = 0

		'Il controllo "ApriChiamata"
		Me.OggettoApriChiamataMultipla.TabIndex = OrdinamentoInterattivitàControlliMaschera
		OrdinamentoInterattivitàControlliMaschera = OrdinamentoInterattivitàControlliMaschera + 1
		'Il pulsante "help"
		Me.ButtonHelp.TabIndex = OrdinamentoInterattivitàControlliMaschera
		OrdinamentoInterattivitàControlliMaschera = OrdinamentoInterattivitàControlliMaschera + 1
		'il pulsante "apri chiamate"
		Me.ButtonApriChiamate.TabIndex = OrdinamentoInterattivitàControlliMaschera
		OrdinamentoInterattivitàControlliMaschera = OrdinamentoInterattivitàControlliMaschera + 1
		'il pulsante "annulla"
		Me.ButtonAnnulla.TabIndex = OrdinamentoInterattivitàControlliMaschera

	End Sub

	''' <summary>
	''' Public, so callers can reapply the resource texts, for example after a culture change.
	''' </summary>
	Public Sub GlobalizzaControlli()

		'intestazione del form
		Me.Text = My.Resources.Apertura_ticket_multipli
		'Il pulsante "apri chiamate"
		Me.ButtonApriChiamate.Text = My.Resources.Apri_ticket
		'il pulsante "annulla"
		Me.ButtonAnnulla.Text = My.Resources.Annulla

	End Sub

	Private Sub ButtonHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click

		' The help file and the ticket-opening topic both come from the Help35 structure; ShowHelp
		' opens that topic with this form as owner.
		Dim Struttura As New LanleRix.StoredProcedures.Help35
		Dim ModuliComuni As New LanleRix.ModuliComuni.ModuliComuni(30)

		ModuliComuni.ShowHelp(Me, Struttura.HelpFile, _
							  CStr(HelpNavigator.Topic), _
							  Struttura.TPHelpDeskTicketApertura)

	End Sub

End Class
