' Opens the element search dialog for a chosen schema generation and, depending on the search type
' it returns, opens a matching result list as an MDI child of the main window and starts loading
' its table. Each RicercaElementiNNN method follows the same sequence: it builds a TreeNode
' describing the server and database, shows the versioned dialog, switches on the TipoRicerca
' result, shows the result form, and loads data only if that form reports success. The filter
' strings the dialog sets are passed on to the result form, along with the shared
' ProgressBarCaricamentoDati. Later versions reuse some earlier result forms, and version 350 adds
' supplier, contract and enterprise service searches.
#Region " Option "

Option Explicit On
Option Infer On

#End Region 'Option

#Region " Import "

Imports LanleRix.StoredProcedures
Imports LanleRix.Struttura
#End Region 'Import

Partial Public Class FormMDIMain
	Inherits System.Windows.Forms.Form

#Region " metodi "

#Region " Metodi Base"

	''' <summary>
	''' Search entry point for the 250 generation, using only the *250 dialog and result forms. The
	''' six filter strings start empty and are shared between the dialog call and whichever result
	''' form the Select Case picks.
	''' </summary>
	Public Sub RicercaElementi250(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Int16, ByVal VersioneDatabase As Version)
		' The filters start as empty strings. Values set in the dialog reach the result forms only
		' if ShowDialogConDati takes these parameters ByRef; otherwise the result form gets the
		' empty strings.
		Dim controllo As String = ""
		Dim utente As String = ""
		Dim postazione As String = ""
		Dim chiamata As String = ""
		Dim hardware As String = ""
		Dim contratto As String = ""

		Dim myTipoRicerca As TipoRicerca
		Dim MIOFORM As New FormRicercaElementi250
		Dim myNodoScelto As New TreeNode

		' The dialog receives this node as its starting scope. Its Tag is a TipoNodo set to
		' TuttiSettoriEFunzioni, carrying the server and database the search must query.
		myNodoScelto.Tag = New Forms.TipoNodo(TipoNodoAlberoStruttura.TuttiSettoriEFunzioni)
		' Tag is typed As Object, so these assignments are late-bound and are resolved on TipoNodo
		' at run time. Renaming NomeServer or NomeDatabase on TipoNodo will not cause a compile
		' error here.
		myNodoScelto.Tag.NomeServer = NomeServer
		myNodoScelto.Tag.NomeDatabase = NomeDatabase

		' The dialog is given ConnectionTimeOut_internal, a member of this form, instead of the
		' ConnectionTimeOut parameter. The result forms below are given the parameter.
		myTipoRicerca = MIOFORM.ShowDialogConDati(myNodoScelto, ConnectionTimeOut_internal, controllo, hardware, chiamata, postazione, utente, contratto)

		' Only the three listed search types open a window. Any other TipoRicerca returned by the
		' dialog ends the method with nothing shown.
		Select Case myTipoRicerca
			Case TipoRicerca.RICERCA_TICKET
				Dim MIOFORMRisultati As New FormElencoChiamateEreditato250

				' Setting MdiParent before showing makes the result list open inside the main MDI
				' window rather than as a separate top-level form.
				MIOFORMRisultati.MdiParent = FinestraMDIMain_global

				' The arguments are matched by position, and most are Strings, so a swapped pair
				' would still compile and filter on the wrong field. The table is loaded only when
				' ShowNoDialogConDati returns True.
				If MIOFORMRisultati.ShowNoDialogConDati(NomeServer, _
														NomeDatabase, _
														ConnectionTimeOut, _
														VersioneDatabase, _
														controllo, _
														chiamata, _
														utente, _
														hardware, _
														postazione, _
														contratto, TipoElencoChiamate.CHIAMATE_APERTE, _
														ProgressBarCaricamentoDati, _
														My.Resources.Elenco_ticket, _
														False) = True Then

					' Processes pending window messages so the newly shown child can update the
					' screen before the load call takes over the UI thread.
					Application.DoEvents()
					' The wait cursor is set on the main window just before the load call and
					' reset right after it. It therefore covers only the time that call spends
					' before it returns.
					FinestraMDIMain_global.Cursor = Cursors.WaitCursor
					MIOFORMRisultati.CaricaTabellaStoricoChiamateAsincrona()
					MIOFORMRisultati.Focus()
					FinestraMDIMain_global.Cursor = Cursors.Default
				End If

			' The hardware list is given controllo and hardware but not the ticket, user,
			' workstation or contract filters.
			Case TipoRicerca.RICERCA_HARDWARE
				Dim MIOFORMRisultati As New FormElencoHardwareEreditato250

				MIOFORMRisultati.MdiParent = FinestraMDIMain_global

				If MIOFORMRisultati.ShowNoDialogConDati(NomeServer, _
														NomeDatabase, _
														ConnectionTimeOut, _
														VersioneDatabase, _
														controllo, _
														hardware, _
														ProgressBarCaricamentoDati, _
														My.Resources.Elenco_hardware, _
														Asset1, _
														False) = True Then

					Application.DoEvents()
					FinestraMDIMain_global.Cursor = Cursors.WaitCursor
					MIOFORMRisultati.CaricaTabellaHardwareAsincrona()
					MIOFORMRisultati.Focus()
					FinestraMDIMain_global.Cursor = Cursors.Default
				End If

			' The workstation list is the only result form here that is not given
			' VersioneDatabase. Its argument list goes straight from ConnectionTimeOut to
			' controllo.
			Case TipoRicerca.RICERCA_POSTAZIONE
				Dim MIOFORMRisultati As New FormElencoPostazioniEreditato250

				MIOFORMRisultati.MdiParent = FinestraMDIMain_global

				If MIOFORMRisultati.ShowNoDialogConDati(NomeServer, _
														NomeDatabase, _
														ConnectionTimeOut, _
														controllo, _
														hardware, _
														ProgressBarCaricamentoDati, _
														My.Resources.Elenco_postazioni, _
														Asset1, _
														False) = True Then

					Application.DoEvents()
					FinestraMDIMain_global.Cursor = Cursors.WaitCursor
					MIOFORMRisultati.CaricaTabellaPostazioniAsincrona()
					MIOFORMRisultati.Focus()
					FinestraMDIMain_global.Cursor = Cursors.Default
				End If
		End Select

	End Sub 'RicercaElementi250
	''' <summary>
	''' Same flow as RicercaElementi250, using the *300 dialog and result forms for every search
	''' type.
	''' </summary>
	Public Sub RicercaElementi300(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Int16, ByVal VersioneDatabase As Version)
		Dim controllo As String = ""
		Dim utente As String = ""
		Dim postazione As String = ""
		Dim chiamata As String = ""
		Dim hardware As String = ""
		Dim contratto As String = ""

		Dim myTipoRicerca As TipoRicerca
		Dim MIOFORM As New FormRicercaElementi300
		Dim myNodoScelto As New TreeNode

		myNodoScelto.Tag = New Forms.TipoNodo(TipoNodoAlberoStruttura.TuttiSettoriEFunzioni)
		myNodoScelto.Tag.NomeServer = NomeServer
		myNodoScelto.Tag.NomeDatabase = NomeDatabase

		' Here the dialog receives the ConnectionTimeOut parameter itself, so the dialog and the
		' result forms use the same value.
		myTipoRicerca = MIOFORM.ShowDialogConDati(myNodoScelto,
												  ConnectionTimeOut,
												  controllo,
												  hardware,
												  chiamata,
												  postazione,
												  utente,
												  contratto)

		Select Case myTipoRicerca
			Case TipoRicerca.RICERCA_TICKET
				Dim MIOFORMRisultati As New FormElencoChiamateEreditato300

				MIOFORMRisultati.MdiParent = FinestraMDIMain_global

				If MIOFORMRisultati.ShowNoDialogConDati(NomeServer, _
														NomeDatabase, _
														ConnectionTimeOut, _
														VersioneDatabase, _
														controllo, _
														chiamata, _
														utente, _
														hardware, _
														postazione, _
														contratto, TipoElencoChiamate.CHIAMATE_APERTE, _
														ProgressBarCaricamentoDati, _
														My.Resources.Elenco_ticket, _
														False) = True Then

					Application.DoEvents()
					FinestraMDIMain_global.Cursor = Cursors.WaitCursor
					MIOFORMRisultati.CaricaTabellaStoricoChiamateAsincrona()
					MIOFORMRisultati.Focus()
					FinestraMDIMain_global.Cursor = Cursors.Default
				End If

			Case TipoRicerca.RICERCA_HARDWARE
				Dim MIOFORMRisultati As New FormElencoHardwareEreditato300

				MIOFORMRisultati.MdiParent = FinestraMDIMain_global

				If MIOFORMRisultati.ShowNoDialogConDati(NomeServer, _
														NomeDatabase, _
														ConnectionTimeOut, _
														VersioneDatabase, _
														controllo, _
														hardware, _
														ProgressBarCaricamentoDati, _
														My.Resources.Elenco_hardware, _
														Asset1, _
														False) = True Then

					Application.DoEvents()
					FinestraMDIMain_global.Cursor = Cursors.WaitCursor
					MIOFORMRisultati.CaricaTabellaHardwareAsincrona()
					MIOFORMRisultati.Focus()
					FinestraMDIMain_global.Cursor = Cursors.Default
				End If

			Case TipoRicerca.RICERCA_POSTAZIONE
				Dim MIOFORMRisultati As New FormElencoPostazioniEreditato300

				MIOFORMRisultati.MdiParent = FinestraMDIMain_global

				If MIOFORMRisultati.ShowNoDialogConDati(NomeServer, _
														NomeDatabase, _
														ConnectionTimeOut, _
														controllo, _
														hardware, _
														ProgressBarCaricamentoDati, _
														My.Resources.Elenco_postazioni, _
														Asset1, _
														False) = True Then

					Application.DoEvents()
					FinestraMDIMain_global.Cursor = Cursors.WaitCursor
					MIOFORMRisultati.CaricaTabellaPostazioniAsincrona()
					MIOFORMRisultati.Focus()
					FinestraMDIMain_global.Cursor = Cursors.Default
				End If
		End Select

	End Sub 'RicercaElementi300
	''' <summary>
	''' Search flow for the 301 generation. It uses its own dialog and workstation list, but reuses
	''' the 300 ticket and hardware result forms, so changes to those forms also affect this path.
	''' </summary>
	Public Sub RicercaElementi301(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Int16, ByVal VersioneDatabase As Version)
		Dim controllo As String = ""
		Dim utente As String = ""
		Dim postazione As String = ""
		Dim chiamata As String = ""
		Dim hardware As String = ""
		Dim contratto As String = ""

		Dim myTipoRicerca As TipoRicerca
		Dim MIOFORM As New FormRicercaElementi301
		Dim myNodoScelto As New TreeNode

		myNodoScelto.Tag = New Forms.TipoNodo(TipoNodoAlberoStruttura.TuttiSettoriEFunzioni)
		myNodoScelto.Tag.NomeServer = NomeServer
		myNodoScelto.Tag.NomeDatabase = NomeDatabase

		' As in RicercaElementi250, the dialog is given the form's ConnectionTimeOut_internal,
		' while the result forms are given the ConnectionTimeOut parameter.
		myTipoRicerca = MIOFORM.ShowDialogConDati(myNodoScelto,
												  ConnectionTimeOut_internal,
												  controllo,
												  hardware,
												  chiamata,
												  postazione,
												  utente,
												  contratto)

		Select Case myTipoRicerca
			Case TipoRicerca.RICERCA_TICKET
				Dim MIOFORMRisultati As New FormElencoChiamateEreditato300

				MIOFORMRisultati.MdiParent = FinestraMDIMain_global

				If MIOFORMRisultati.ShowNoDialogConDati(NomeServer, _
														NomeDatabase, _
														ConnectionTimeOut, _
														VersioneDatabase, _
														controllo, _
														chiamata, _
														utente, _
														hardware, _
														postazione, _
														contratto, TipoElencoChiamate.CHIAMATE_APERTE, _
														ProgressBarCaricamentoDati, _
														My.Resources.Elenco_ticket, _
														False) = True Then

					Application.DoEvents()
					FinestraMDIMain_global.Cursor = Cursors.WaitCursor
					MIOFORMRisultati.CaricaTabellaStoricoChiamateAsincrona()
					MIOFORMRisultati.Focus()
					FinestraMDIMain_global.Cursor = Cursors.Default
				End If

			Case TipoRicerca.RICERCA_HARDWARE
				Dim MIOFORMRisultati As New FormElencoHardwareEreditato300

				MIOFORMRisultati.MdiParent = FinestraMDIMain_global

				If MIOFORMRisultati.ShowNoDialogConDati(NomeServer, _
														NomeDatabase, _
														ConnectionTimeOut, _
														VersioneDatabase, _
														controllo, _
														hardware, _
														ProgressBarCaricamentoDati, _
														My.Resources.Elenco_hardware, _
														Asset1, _
														False) = True Then

					Application.DoEvents()
					FinestraMDIMain_global.Cursor = Cursors.WaitCursor
					MIOFORMRisultati.CaricaTabellaHardwareAsincrona()
					MIOFORMRisultati.Focus()
					FinestraMDIMain_global.Cursor = Cursors.Default
				End If

			Case TipoRicerca.RICERCA_POSTAZIONE
				' The workstation search is the only result form of version 301 in this method.
				Dim MIOFORMRisultati As New FormElencoPostazioniEreditato301

				MIOFORMRisultati.MdiParent = FinestraMDIMain_global

				If MIOFORMRisultati.ShowNoDialogConDati(NomeServer, _
														NomeDatabase, _
														ConnectionTimeOut, _
														controllo, _
														hardware, _
														ProgressBarCaricamentoDati, _
														My.Resources.Elenco_postazioni, _
														Asset1, _
														False) = True Then

					Application.DoEvents()
					FinestraMDIMain_global.Cursor = Cursors.WaitCursor
					MIOFORMRisultati.CaricaTabellaPostazioniAsincrona()
					MIOFORMRisultati.Focus()
					FinestraMDIMain_global.Cursor = Cursors.Default
				End If
		End Select

	End Sub 'RicercaElementi301
	''' <summary>
	''' Search flow for the 302 generation. It uses its own dialog, hardware list and workstation
	''' list, but reuses the 300 ticket list. The parameter is spelled ConnectiontimeOut, which is
	''' the same identifier in VB because names are case-insensitive.
	''' </summary>
	Public Sub RicercaElementi302(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectiontimeOut As Int16, ByVal VersioneDatabase As Version)
		Dim controllo As String = ""
		Dim utente As String = ""
		Dim postazione As String = ""
		Dim chiamata As String = ""
		Dim hardware As String = ""
		Dim contratto As String = ""

		Dim myTipoRicerca As TipoRicerca
		Dim MIOFORM As New FormRicercaElementi302
		Dim myNodoScelto As New TreeNode

		myNodoScelto.Tag = New Forms.TipoNodo(TipoNodoAlberoStruttura.TuttiSettoriEFunzioni)
		myNodoScelto.Tag.NomeServer = NomeServer
		myNodoScelto.Tag.NomeDatabase = NomeDatabase

		myTipoRicerca = MIOFORM.ShowDialogConDati(myNodoScelto,
												  ConnectiontimeOut,
												  controllo,
												  hardware,
												  chiamata,
												  postazione,
												  utente,
												  contratto)

		Select Case myTipoRicerca
			Case TipoRicerca.RICERCA_TICKET
				Dim MIOFORMRisultati As New FormElencoChiamateEreditato300

				MIOFORMRisultati.MdiParent = FinestraMDIMain_global

				If MIOFORMRisultati.ShowNoDialogConDati(NomeServer, _
														NomeDatabase, _
														ConnectiontimeOut, _
														VersioneDatabase, _
														controllo, _
														chiamata, _
														utente, _
														hardware, _
														postazione, _
														contratto, TipoElencoChiamate.CHIAMATE_APERTE, _
														ProgressBarCaricamentoDati, _
														My.Resources.Elenco_ticket, _
														False) = True Then
					Application.DoEvents()
					FinestraMDIMain_global.Cursor = Cursors.WaitCursor
					MIOFORMRisultati.CaricaTabellaStoricoChiamateAsincrona()
					MIOFORMRisultati.Focus()
					FinestraMDIMain_global.Cursor = Cursors.Default
				End If

			Case TipoRicerca.RICERCA_HARDWARE
				' FormElencoHardwareEreditato302 replaces the 300 hardware list used by
				' RicercaElementi300 and RicercaElementi301.
				Dim MIOFORMRisultati As New FormElencoHardwareEreditato302

				MIOFORMRisultati.MdiParent = FinestraMDIMain_global

				If MIOFORMRisultati.ShowNoDialogConDati(NomeServer, _
														NomeDatabase, _
														ConnectiontimeOut, _
														VersioneDatabase, _
														controllo, _
														hardware, _
														ProgressBarCaricamentoDati, _
														My.Resources.Elenco_hardware, _
														Asset1, _
														False) = True Then
					' In this branch the main window cursor is not changed while the hardware
					' table loads, unlike the ticket branch above.
					Application.DoEvents()
					MIOFORMRisultati.CaricaTabellaHardwareAsincrona()
					MIOFORMRisultati.Focus()
				End If

			Case TipoRicerca.RICERCA_POSTAZIONE
				Dim MIOFORMRisultati As New FormElencoPostazioniEreditato302

				MIOFORMRisultati.MdiParent = FinestraMDIMain_global

				If MIOFORMRisultati.ShowNoDialogConDati(NomeServer, _
														NomeDatabase, _
														ConnectiontimeOut, _
														controllo, _
														hardware, _
														ProgressBarCaricamentoDati, _
														My.Resources.Elenco_postazioni, _
														Asset1, _
														False) = True Then
					' The workstation branch also loads without switching the main window to the
					' wait cursor.
					Application.DoEvents()
					MIOFORMRisultati.CaricaTabellaPostazioniAsincrona()
					MIOFORMRisultati.Focus()
				End If
		End Select
	End Sub 'RicercaElementi302
	''' <summary>
	''' Search flow for the 350 generation. The dialog returns more filters in a different order,
	''' and six search types are handled, including enterprise services, suppliers and contracts.
	''' Every result form also receives BloccaRicerca, which the older generations do not have.
	''' </summary>
	Public Sub RicercaElementi350(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Int16, ByVal VersioneDatabase As Version)
		' Starts as False and is passed to the dialog and then on to whichever result form is
		' opened. It carries any value the dialog sets only if that parameter is ByRef.
		Dim BloccaRicerca As Boolean = False
		Dim controllo As String = ""
		Dim utente As String = ""
		Dim postazione As String = ""
		Dim hardware As String = ""
		Dim contratto As String = ""
		' These four filters exist only for version 350. Of the result forms below, only the
		' ticket list receives them.
		Dim elementi_chiamate_preimpostati As String = ""
		Dim servizio As String = ""
		Dim fornitore As String = ""
		Dim legenda_ricerca As String = ""

		Dim myTipoRicerca As TipoRicerca
		Dim MIOFORM As New FormRicercaElementi350
		Dim myNodoScelto As New TreeNode

		myNodoScelto.Tag = New Forms.TipoNodo(TipoNodoAlberoStruttura.TuttiSettoriEFunzioni)
		myNodoScelto.Tag.NomeServer = NomeServer
		myNodoScelto.Tag.NomeDatabase = NomeDatabase

		' The filter order differs from older dialogs (controllo, utente, postazione, hardware,
		' contratto, ...), and no chiamata filter exists. Any change to the dialog's signature
		' must keep this positional order.
		myTipoRicerca = MIOFORM.ShowDialogConDati(myNodoScelto,
												  ConnectionTimeOut,
												  BloccaRicerca,
												  controllo,
												  utente,
												  postazione,
												  hardware,
												  contratto,
												  elementi_chiamate_preimpostati,
												  servizio,
												  fornitore,
												  legenda_ricerca)

		' Six search types are handled here. Any other TipoRicerca value opens nothing, just as in
		' the older methods.
		Select Case myTipoRicerca
			' Enterprise services receive the common 350 filter set: BloccaRicerca, controllo,
			' utente and postazione. The table is loaded through
			' CaricaTabellaServiziEnterpriseAsincrona.
			Case TipoRicerca.RICERCA_SERVIZIO_ENTERPRISE
				Dim MIOFORMRisultati As New FormElencoServiziEnterpriseEreditato350

				MIOFORMRisultati.MdiParent = FinestraMDIMain_global

				If MIOFORMRisultati.ShowNoDialogConDati(NomeServer, _
														NomeDatabase, _
														ConnectionTimeOut, _
														BloccaRicerca, _
														controllo, _
														utente, _
														postazione, _
														ProgressBarCaricamentoDati, _
														My.Resources.Elenco_servizi_enterprise, _
														Asset1, _
														False) = True Then
					Application.DoEvents()
					FinestraMDIMain_global.Cursor = Cursors.WaitCursor
					MIOFORMRisultati.CaricaTabellaServiziEnterpriseAsincrona()
					MIOFORMRisultati.Focus()
					FinestraMDIMain_global.Cursor = Cursors.Default
				End If

			Case TipoRicerca.RICERCA_TICKET
				Dim MIOFORMRisultati As New FormElencoChiamateEreditato350

				MIOFORMRisultati.MdiParent = FinestraMDIMain_global

				' Only the ticket form receives every filter the dialog can set, plus
				' TipoElencoChiamate.CHIAMATE_APERTE. Keep these arguments in the order
				' ShowNoDialogConDati of FormElencoChiamateEreditato350 declares them.
				If MIOFORMRisultati.ShowNoDialogConDati(NomeServer, _
														NomeDatabase, _
														ConnectionTimeOut, _
														VersioneDatabase, _
														BloccaRicerca, _
														controllo, _
														utente, _
														postazione, _
														hardware, _
														contratto, _
														elementi_chiamate_preimpostati, _
														servizio, _
														fornitore, _
														legenda_ricerca, _
														TipoElencoChiamate.CHIAMATE_APERTE, _
														ProgressBarCaricamentoDati, _
														My.Resources.Elenco_ticket, _
														Asset1, _
														False) = True Then
					Application.DoEvents()
					FinestraMDIMain_global.Cursor = Cursors.WaitCursor
					MIOFORMRisultati.CaricaTabellaStoricoChiamateAsincrona()
					MIOFORMRisultati.Focus()
					FinestraMDIMain_global.Cursor = Cursors.Default
				End If

			' The hardware list of version 350 is given utente and postazione rather than the
			' hardware filter. It is titled with the Elenco_oggetti resource instead of
			' Elenco_hardware.
			Case TipoRicerca.RICERCA_HARDWARE
				Dim MIOFORMRisultati As New FormElencoHardwareEreditato350

				MIOFORMRisultati.MdiParent = FinestraMDIMain_global

				If MIOFORMRisultati.ShowNoDialogConDati(NomeServer, _
														NomeDatabase, _
														ConnectionTimeOut, _
														VersioneDatabase, _
														BloccaRicerca, _
														controllo, _
														utente, _
														postazione, _
														ProgressBarCaricamentoDati, _
														My.Resources.Elenco_oggetti, _
														Asset1, _
														False) = True Then
					' As in version 302, the hardware and workstation branches load without
					' changing the main window cursor.
					Application.DoEvents()
					MIOFORMRisultati.CaricaTabellaHardwareAsincrona()
					MIOFORMRisultati.Focus()
				End If

			Case TipoRicerca.RICERCA_POSTAZIONE
				Dim MIOFORMRisultati As New FormElencoPostazioniEreditato350

				MIOFORMRisultati.MdiParent = FinestraMDIMain_global

				If MIOFORMRisultati.ShowNoDialogConDati(NomeServer, _
														NomeDatabase, _
														ConnectionTimeOut, _
														BloccaRicerca, _
														controllo, _
														utente, _
														postazione, _
														ProgressBarCaricamentoDati, _
														My.Resources.Elenco_postazioni, _
														Asset1, _
														False) = True Then
					Application.DoEvents()
					MIOFORMRisultati.CaricaTabellaPostazioniAsincrona()
					MIOFORMRisultati.Focus()
				End If

			' Suppliers receive the same argument list as enterprise services, contracts and
			' workstations, differing only in the resource passed for the title.
			Case TipoRicerca.RICERCA_FORNITORE
				Dim MIOFORMRisultati As New FormElencoFornitoriEreditato350

				MIOFORMRisultati.MdiParent = FinestraMDIMain_global

				If MIOFORMRisultati.ShowNoDialogConDati(NomeServer, _
														NomeDatabase, _
														ConnectionTimeOut, _
														BloccaRicerca, _
														controllo, _
														utente, _
														postazione, _
														ProgressBarCaricamentoDati, _
														My.Resources.Elenco_fornitori, _
														Asset1, _
														False) = True Then
					Application.DoEvents()
					FinestraMDIMain_global.Cursor = Cursors.WaitCursor
					MIOFORMRisultati.CaricaTabellaFornitoriAsincrona()
					MIOFORMRisultati.Focus()
					FinestraMDIMain_global.Cursor = Cursors.Default
				End If

			' Contracts get the common 350 filter set. The contratto string chosen in the dialog
			' is passed only to the ticket list, not to this form.
			Case TipoRicerca.RICERCA_CONTRATTO
				Dim MIOFORMRisultati As New FormElencoContrattiEreditato350

				MIOFORMRisultati.MdiParent = FinestraMDIMain_global

				If MIOFORMRisultati.ShowNoDialogConDati(NomeServer, _
														NomeDatabase, _
														ConnectionTimeOut, _
														BloccaRicerca, _
														controllo, _
														utente, _
														postazione, _
														ProgressBarCaricamentoDati, _
														My.Resources.Elenco_contratti, _
														Asset1, _
														False) = True Then
					Application.DoEvents()
					FinestraMDIMain_global.Cursor = Cursors.WaitCursor
					' Uses the same cursor handling as the other branches: the wait cursor lasts
					' only as long as CaricaTabellaContrattiAsincrona takes to return.
					MIOFORMRisultati.CaricaTabellaContrattiAsincrona()
					MIOFORMRisultati.Focus()
					FinestraMDIMain_global.Cursor = Cursors.Default
				End If
		End Select

	End Sub 'RicercaElementi350
#End Region 'Metodi Base

#End Region 'metodi

End Class
