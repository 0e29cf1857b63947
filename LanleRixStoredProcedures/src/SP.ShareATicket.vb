' Dispatches ticket cancel and share requests to SP35 methods according to which ticket list view
' (QueryChiamateUtilizzabile) the request came from. Before touching SP35, the cancel method and
' each share wrapper make sure the database version is cached in two shared fields, reading it
' through VersioneCompletaDatabase only while the reduced version is still Nothing. They then
' create an SP35 with the class's connection timeout, run the view-specific method, and copy its
' error state and the resulting ticket year and number into this object through
' ImpostaValoriDiErrore and ImpostaValoriChiamata. SPShareATicket only picks a wrapper, except for
' the all-tickets view, which goes to EseguiProcessoAScalare_SPChiamataAggiungiCondivisione_ASYNC
' instead. Every cached version takes the same Case Else branch, so the version is read but does
' not change the route.
Imports System.Data.SqlClient

Partial Public Class SP

#Region " -= Methods =- "

	''' <summary>
	''' Cancels a ticket through the SP35 method that matches the view it was selected in. The whole
	''' dispatch is inline: one version check, one SP35 instance, then a nested view switch. The
	''' error state and ticket values are copied once after that switch, whichever branch ran. The
	''' ticket is identified by organisation, ticket type, reference year and number, and these are
	''' forwarded unchanged to every branch.
	''' </summary>
	<CLSCompliant(False)>
	Public Sub SPCancelATicketForView(QueryCorrente As QueryChiamateUtilizzabile, NomeServer As String, NomeDataBase As String, SwTestaDirittiEsecuzione As Boolean, SIDOrganizzazione As Guid, SIDTipoChiamata As Guid, AnnoRiferimento As Int16, NumeroChiamata As Integer, SwIgnoraScadenzaTempo As Boolean, TestoWorkInfo As String, SwPublic As Boolean)

		' VersioneRidottaDataBase_internal and VersioneCompletaDataBase_internal are class fields
		' shared by every method in this file. The test only checks for Nothing, so the first call
		' fills them, and any later call reuses them even if it names a different NomeServer or
		' NomeDataBase.
		If VersioneRidottaDataBase_internal Is Nothing Then

			VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
			VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)

		End If

		' Case Else is the only branch, so every cached version reaches the same SP35 code. A
		' version-specific Case placed above it would be matched first and take precedence.
		Select Case VersioneRidottaDataBase_internal

			Case Else

				' A new SP35 is built on every call, so its error and ticket properties reflect
				' only the procedure run below. The connection timeout held by this class is
				' handed to it.
				Dim spCorrente As New SP35(ConnectionTimeOut_internal)

				' The view decides which SP35 cancel method runs. If QueryCorrente matches none of
				' the listed views, no procedure runs. The lines after this Select still copy
				' error and ticket values from the untouched SP35 instance, so the caller sees
				' that instance's initial state.
				Select Case QueryCorrente

					' The all-tickets view and the my-groups view both call SPChiamataAnnulla350
					' with identical arguments. Only SP35 itself could treat them differently.
					Case QueryChiamateUtilizzabile.VWListOfAllTickets
						spCorrente.SPChiamataAnnulla350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SwIgnoraScadenzaTempo, TestoWorkInfo, SwPublic)
					Case QueryChiamateUtilizzabile.VWListOfTicketsAssignedToMyGroups
						spCorrente.SPChiamataAnnulla350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SwIgnoraScadenzaTempo, TestoWorkInfo, SwPublic)
					' The assigned-to-me view uses a separate method, SPChiamataMiaAnnulla350.
					' Like the two views above, it still receives SwIgnoraScadenzaTempo.
					Case QueryChiamateUtilizzabile.VWListOfTicketsAssignedToMe
						spCorrente.SPChiamataMiaAnnulla350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SwIgnoraScadenzaTempo, TestoWorkInfo, SwPublic)
					' From this view downward, the cancel methods take no SwIgnoraScadenzaTempo
					' argument, so the caller's value for that flag has no effect on them.
					Case QueryChiamateUtilizzabile.VWListOfTicketsCreatedByMe
						spCorrente.SPCancelATicketCreatedByMe350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, TestoWorkInfo, SwPublic)
					Case QueryChiamateUtilizzabile.VWListOfTicketsWhereWelteRiaTheContact
						spCorrente.SPCancelATicketWhereWelteRiaTheContact350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, TestoWorkInfo, SwPublic)
					Case QueryChiamateUtilizzabile.VWListOfTicketsSharedWithMe
						spCorrente.SPCancelATicketSharedWithMe350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, TestoWorkInfo, SwPublic)
					Case QueryChiamateUtilizzabile.VWListOfTicketsOnEnterpriseServicesImConnectedWith
						spCorrente.SPCancelATicketOnAnEnterpriseServiceImConnectedWith350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, TestoWorkInfo, SwPublic)
					Case QueryChiamateUtilizzabile.VWListOfTicketsOnEnterpriseServicesIOwn
						spCorrente.SPCancelATicketOnAnEnterpriseServiceIOwn350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, TestoWorkInfo, SwPublic)
					Case QueryChiamateUtilizzabile.VWListOfTicketsOnWorkstationsIAssist
						spCorrente.SPCancelATicketOnAWorkstationIAssist350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, TestoWorkInfo, SwPublic)
					Case QueryChiamateUtilizzabile.VWListOfTicketsOnWorkstationsIOwn
						spCorrente.SPCancelATicketOnAWorkstationIOwn350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, TestoWorkInfo, SwPublic)
					Case QueryChiamateUtilizzabile.VWListOfTicketsOnHardwareObjectsIAssist
						spCorrente.SPCancelATicketOnAnHardwareObjectIAssist350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, TestoWorkInfo, SwPublic)
					Case QueryChiamateUtilizzabile.VWListOfTicketsOnHardwareObjectsIOwn
						spCorrente.SPCancelATicketOnAnHardwareObjectIOwn350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, TestoWorkInfo, SwPublic)
					Case QueryChiamateUtilizzabile.VWListOfTicketsOnHardwareObjectsInWorkstationsIAssist
						spCorrente.SPCancelATicketOnAnHardwareObjectInAWorkstationIAssist350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, TestoWorkInfo, SwPublic)
					Case QueryChiamateUtilizzabile.VWListOfTicketsOnHardwareObjectsInWorkstationsIOwn
						spCorrente.SPCancelATicketOnAnHardwareObjectInAWorkstationIOwn350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, TestoWorkInfo, SwPublic)

				End Select

				' Error state is copied after the procedure call, so it describes that run. It
				' passes the procedure error, its description and its number, in that order.
				ImpostaValoriDiErrore(spCorrente.ErroreProcedura, spCorrente.DescrizioneErrore, spCorrente.NumeroErroreProcedura)
				' Year and number are read back from the SP35 instance rather than taken from the
				' arguments, then narrowed with CShort and CInt. CShort raises an overflow if the
				' year falls outside the Int16 range, for example 40000.
				ImpostaValoriChiamata(CShort(spCorrente.AnnoRiferimento), CInt(spCorrente.NumeroChiamata))

		End Select

	End Sub

	''' <summary>
	''' Public entry for sharing a ticket with the workstation identified by SIDPostazione. It holds
	''' no version check and no SP35 instance of its own. Each view is routed to a Friend wrapper
	''' that does that work, except the all-tickets view.
	''' </summary>
	<CLSCompliant(False)>
	Public Sub SPShareATicket(QueryCorrente As QueryChiamateUtilizzabile, NomeServer As String, NomeDataBase As String, SwTestaDirittiEsecuzione As Boolean, SIDOrganizzazione As Guid, SIDTipoChiamata As Guid, AnnoRiferimento As Int16, NumeroChiamata As Integer, SIDPostazione As Guid, TestoWorkInfo As String, SwPublic As Boolean)

		' A view not listed here falls through without any call. No procedure runs, and no error
		' or ticket values are written by this method.
		Select Case QueryCorrente

			Case QueryChiamateUtilizzabile.VWListOfAllTickets
				' This branch skips the version cache and SP35 at this level, and it does not
				' forward SwTestaDirittiEsecuzione. The called method receives only the server,
				' database, ticket identity, workstation, work-info text and public flag.
				EseguiProcessoAScalare_SPChiamataAggiungiCondivisione_ASYNC(NomeServer, NomeDataBase, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDPostazione, TestoWorkInfo, SwPublic)
			Case QueryChiamateUtilizzabile.VWListOfTicketsAssignedToMyGroups
				' The remaining views each go to a wrapper below with the same ten arguments. That
				' wrapper performs the version check, the SP35 call and the copy of results.
				SPShareATicketAssignedToMyGroups(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDPostazione, TestoWorkInfo, SwPublic)
			Case QueryChiamateUtilizzabile.VWListOfTicketsAssignedToMe
				SPShareATicketAssignedToMe(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDPostazione, TestoWorkInfo, SwPublic)
			Case QueryChiamateUtilizzabile.VWListOfTicketsCreatedByMe
				SPShareATicketCreatedByMe(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDPostazione, TestoWorkInfo, SwPublic)
			Case QueryChiamateUtilizzabile.VWListOfTicketsWhereWelteRiaTheContact
				SPShareATicketWhereWelteRiaTheContact(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDPostazione, TestoWorkInfo, SwPublic)
			Case QueryChiamateUtilizzabile.VWListOfTicketsSharedWithMe
				SPShareATicketSharedWithMe(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDPostazione, TestoWorkInfo, SwPublic)
			Case QueryChiamateUtilizzabile.VWListOfTicketsOnEnterpriseServicesImConnectedWith
				SPShareATicketOnAnEnterpriseServiceImConnectedWith(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDPostazione, TestoWorkInfo, SwPublic)
			Case QueryChiamateUtilizzabile.VWListOfTicketsOnEnterpriseServicesIOwn
				SPShareATicketOnAnEnterpriseServiceIOwn(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDPostazione, TestoWorkInfo, SwPublic)
			Case QueryChiamateUtilizzabile.VWListOfTicketsOnWorkstationsIAssist
				SPShareATicketOnAWorkstationIAssist(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDPostazione, TestoWorkInfo, SwPublic)
			Case QueryChiamateUtilizzabile.VWListOfTicketsOnWorkstationsIOwn
				SPShareATicketOnAWorkstationIOwn(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDPostazione, TestoWorkInfo, SwPublic)
			Case QueryChiamateUtilizzabile.VWListOfTicketsOnHardwareObjectsIAssist
				SPShareATicketOnAnHardwareObjectIAssist(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDPostazione, TestoWorkInfo, SwPublic)
			Case QueryChiamateUtilizzabile.VWListOfTicketsOnHardwareObjectsIOwn
				SPShareATicketOnAnHardwareObjectIOwn(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDPostazione, TestoWorkInfo, SwPublic)
			Case QueryChiamateUtilizzabile.VWListOfTicketsOnHardwareObjectsInWorkstationsIAssist
				SPShareATicketOnAnHardwareObjectInAWorkstationIAssist(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDPostazione, TestoWorkInfo, SwPublic)
			Case QueryChiamateUtilizzabile.VWListOfTicketsOnHardwareObjectsInWorkstationsIOwn
				SPShareATicketOnAnHardwareObjectInAWorkstationIOwn(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDPostazione, TestoWorkInfo, SwPublic)

		End Select

	End Sub

	''' <summary>
	''' Shares a ticket reached from the my-groups view. The share wrappers below all repeat this
	''' shape: fill the version cache if empty, build a fresh SP35, call its view-specific share
	''' method, then copy error and ticket values into this object. Being Friend, they can be called
	''' only from this assembly, usually through SPShareATicket.
	''' </summary>
	Friend Sub SPShareATicketAssignedToMyGroups(NomeServer As String, NomeDataBase As String, SwTestaDirittiEsecuzione As Boolean, SIDOrganizzazione As Guid, SIDTipoChiamata As Guid, AnnoRiferimento As Int16, NumeroChiamata As Integer, SIDPostazione As Guid, TestoWorkInfo As String, SwPublic As Boolean)

		' The cache is the same pair of fields the cancel method fills, so whichever method runs
		' first fixes the version for all the others.
		If VersioneRidottaDataBase_internal Is Nothing Then

			VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
			VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)

		End If

		Select Case VersioneRidottaDataBase_internal

			Case Else

				Dim spCorrente As New SP35(ConnectionTimeOut_internal)
				' All ten arguments, including the execution-rights flag, pass straight through.
				' Any permission check is left to SP35.
				spCorrente.SPShareATicketAssignedToMyGroups350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDPostazione, TestoWorkInfo, SwPublic)
				ImpostaValoriDiErrore(spCorrente.ErroreProcedura, spCorrente.DescrizioneErrore, spCorrente.NumeroErroreProcedura)
				' Year and number come back from SP35 and are narrowed with CShort and CInt, as in
				' the cancel method.
				ImpostaValoriChiamata(CShort(spCorrente.AnnoRiferimento), CInt(spCorrente.NumeroChiamata))

		End Select

	End Sub

	''' <summary>
	''' Shares a ticket reached from the assigned-to-me view. It follows the same cache, SP35 and
	''' copy sequence as the wrapper above.
	''' </summary>
	Friend Sub SPShareATicketAssignedToMe(NomeServer As String, NomeDataBase As String, SwTestaDirittiEsecuzione As Boolean, SIDOrganizzazione As Guid, SIDTipoChiamata As Guid, AnnoRiferimento As Int16, NumeroChiamata As Integer, SIDPostazione As Guid, TestoWorkInfo As String, SwPublic As Boolean)

		If VersioneRidottaDataBase_internal Is Nothing Then

			VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
			VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)

		End If

		Select Case VersioneRidottaDataBase_internal

			Case Else

				Dim spCorrente As New SP35(ConnectionTimeOut_internal)
				' SIDPostazione, the target of the share, is forwarded unchanged. The wrapper
				' performs no validation of it, even when it is an empty Guid.
				spCorrente.SPShareATicketAssignedToMe350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDPostazione, TestoWorkInfo, SwPublic)
				ImpostaValoriDiErrore(spCorrente.ErroreProcedura, spCorrente.DescrizioneErrore, spCorrente.NumeroErroreProcedura)
				ImpostaValoriChiamata(CShort(spCorrente.AnnoRiferimento), CInt(spCorrente.NumeroChiamata))

		End Select

	End Sub

	''' <summary>
	''' Shares a ticket reached from the created-by-me view. Unlike the cancel method for this view,
	''' there is no ignore-deadline flag to drop here, because the share methods never take one.
	''' </summary>
	Friend Sub SPShareATicketCreatedByMe(NomeServer As String, NomeDataBase As String, SwTestaDirittiEsecuzione As Boolean, SIDOrganizzazione As Guid, SIDTipoChiamata As Guid, AnnoRiferimento As Int16, NumeroChiamata As Integer, SIDPostazione As Guid, TestoWorkInfo As String, SwPublic As Boolean)

		If VersioneRidottaDataBase_internal Is Nothing Then

			VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
			VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)

		End If

		Select Case VersioneRidottaDataBase_internal

			Case Else

				Dim spCorrente As New SP35(ConnectionTimeOut_internal)
				spCorrente.SPShareATicketCreatedByMe350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDPostazione, TestoWorkInfo, SwPublic)
				' Error values are written only after the SP35 call returns. If that call throws,
				' the exception propagates and this object's error fields are not updated by this
				' method.
				ImpostaValoriDiErrore(spCorrente.ErroreProcedura, spCorrente.DescrizioneErrore, spCorrente.NumeroErroreProcedura)
				ImpostaValoriChiamata(CShort(spCorrente.AnnoRiferimento), CInt(spCorrente.NumeroChiamata))

		End Select

	End Sub

	''' <summary>
	''' Shares a ticket reached from the WelteRia contact view. The view name is used as it stands,
	''' and the call forwards the same arguments as its siblings.
	''' </summary>
	Friend Sub SPShareATicketWhereWelteRiaTheContact(NomeServer As String, NomeDataBase As String, SwTestaDirittiEsecuzione As Boolean, SIDOrganizzazione As Guid, SIDTipoChiamata As Guid, AnnoRiferimento As Int16, NumeroChiamata As Integer, SIDPostazione As Guid, TestoWorkInfo As String, SwPublic As Boolean)

		If VersioneRidottaDataBase_internal Is Nothing Then

			VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
			VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)

		End If

		Select Case VersioneRidottaDataBase_internal

			Case Else

				Dim spCorrente As New SP35(ConnectionTimeOut_internal)
				' TestoWorkInfo and SwPublic are forwarded as given, so null or empty work-info
				' text reaches SP35 unchanged.
				spCorrente.SPShareATicketWhereWelteRiaTheContact350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDPostazione, TestoWorkInfo, SwPublic)
				ImpostaValoriDiErrore(spCorrente.ErroreProcedura, spCorrente.DescrizioneErrore, spCorrente.NumeroErroreProcedura)
				ImpostaValoriChiamata(CShort(spCorrente.AnnoRiferimento), CInt(spCorrente.NumeroChiamata))

		End Select

	End Sub

	''' <summary>
	''' Shares a ticket reached from the shared-with-me view, using SPShareATicketSharedWithMe350 on
	''' a new SP35.
	''' </summary>
	Friend Sub SPShareATicketSharedWithMe(NomeServer As String, NomeDataBase As String, SwTestaDirittiEsecuzione As Boolean, SIDOrganizzazione As Guid, SIDTipoChiamata As Guid, AnnoRiferimento As Int16, NumeroChiamata As Integer, SIDPostazione As Guid, TestoWorkInfo As String, SwPublic As Boolean)

		If VersioneRidottaDataBase_internal Is Nothing Then

			VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
			VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)

		End If

		Select Case VersioneRidottaDataBase_internal

			Case Else

				Dim spCorrente As New SP35(ConnectionTimeOut_internal)
				spCorrente.SPShareATicketSharedWithMe350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDPostazione, TestoWorkInfo, SwPublic)
				' Copying the error state from the per-call instance keeps each operation's
				' outcome separate, because no SP35 object survives between calls.
				ImpostaValoriDiErrore(spCorrente.ErroreProcedura, spCorrente.DescrizioneErrore, spCorrente.NumeroErroreProcedura)
				ImpostaValoriChiamata(CShort(spCorrente.AnnoRiferimento), CInt(spCorrente.NumeroChiamata))

		End Select

	End Sub

	''' <summary>
	''' Shares a ticket reached from the view of enterprise services the user is connected with.
	''' </summary>
	Friend Sub SPShareATicketOnAnEnterpriseServiceImConnectedWith(NomeServer As String, NomeDataBase As String, SwTestaDirittiEsecuzione As Boolean, SIDOrganizzazione As Guid, SIDTipoChiamata As Guid, AnnoRiferimento As Int16, NumeroChiamata As Integer, SIDPostazione As Guid, TestoWorkInfo As String, SwPublic As Boolean)

		If VersioneRidottaDataBase_internal Is Nothing Then

			VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
			VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)

		End If

		Select Case VersioneRidottaDataBase_internal

			Case Else

				Dim spCorrente As New SP35(ConnectionTimeOut_internal)
				' This is the only step that changes with the view: the method name ends in 350,
				' while the arguments match every other share wrapper.
				spCorrente.SPShareATicketOnAnEnterpriseServiceImConnectedWith350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDPostazione, TestoWorkInfo, SwPublic)
				ImpostaValoriDiErrore(spCorrente.ErroreProcedura, spCorrente.DescrizioneErrore, spCorrente.NumeroErroreProcedura)
				ImpostaValoriChiamata(CShort(spCorrente.AnnoRiferimento), CInt(spCorrente.NumeroChiamata))

		End Select

	End Sub

	''' <summary>
	''' Shares a ticket reached from the view of enterprise services the user owns, with the same
	''' sequence as the connected-with variant above.
	''' </summary>
	Friend Sub SPShareATicketOnAnEnterpriseServiceIOwn(NomeServer As String, NomeDataBase As String, SwTestaDirittiEsecuzione As Boolean, SIDOrganizzazione As Guid, SIDTipoChiamata As Guid, AnnoRiferimento As Int16, NumeroChiamata As Integer, SIDPostazione As Guid, TestoWorkInfo As String, SwPublic As Boolean)

		If VersioneRidottaDataBase_internal Is Nothing Then

			VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
			VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)

		End If

		Select Case VersioneRidottaDataBase_internal

			Case Else

				Dim spCorrente As New SP35(ConnectionTimeOut_internal)
				spCorrente.SPShareATicketOnAnEnterpriseServiceIOwn350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDPostazione, TestoWorkInfo, SwPublic)
				ImpostaValoriDiErrore(spCorrente.ErroreProcedura, spCorrente.DescrizioneErrore, spCorrente.NumeroErroreProcedura)
				' The reported year and number are whatever SP35 holds after the call, not
				' necessarily the AnnoRiferimento and NumeroChiamata passed in.
				ImpostaValoriChiamata(CShort(spCorrente.AnnoRiferimento), CInt(spCorrente.NumeroChiamata))

		End Select

	End Sub

	''' <summary>
	''' Shares a ticket reached from the view of workstations the user assists.
	''' </summary>
	Friend Sub SPShareATicketOnAWorkstationIAssist(NomeServer As String, NomeDataBase As String, SwTestaDirittiEsecuzione As Boolean, SIDOrganizzazione As Guid, SIDTipoChiamata As Guid, AnnoRiferimento As Int16, NumeroChiamata As Integer, SIDPostazione As Guid, TestoWorkInfo As String, SwPublic As Boolean)

		If VersioneRidottaDataBase_internal Is Nothing Then

			VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
			VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)

		End If

		Select Case VersioneRidottaDataBase_internal

			Case Else

				Dim spCorrente As New SP35(ConnectionTimeOut_internal)
				' SwTestaDirittiEsecuzione is passed through here, unlike the all-tickets share
				' route in SPShareATicket, which drops it.
				spCorrente.SPShareATicketOnAWorkstationIAssist350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDPostazione, TestoWorkInfo, SwPublic)
				ImpostaValoriDiErrore(spCorrente.ErroreProcedura, spCorrente.DescrizioneErrore, spCorrente.NumeroErroreProcedura)
				ImpostaValoriChiamata(CShort(spCorrente.AnnoRiferimento), CInt(spCorrente.NumeroChiamata))

		End Select

	End Sub

	''' <summary>
	''' Shares a ticket reached from the view of workstations the user owns.
	''' </summary>
	Friend Sub SPShareATicketOnAWorkstationIOwn(NomeServer As String, NomeDataBase As String, SwTestaDirittiEsecuzione As Boolean, SIDOrganizzazione As Guid, SIDTipoChiamata As Guid, AnnoRiferimento As Int16, NumeroChiamata As Integer, SIDPostazione As Guid, TestoWorkInfo As String, SwPublic As Boolean)

		If VersioneRidottaDataBase_internal Is Nothing Then

			VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
			VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)

		End If

		Select Case VersioneRidottaDataBase_internal

			Case Else

				Dim spCorrente As New SP35(ConnectionTimeOut_internal)
				spCorrente.SPShareATicketOnAWorkstationIOwn350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDPostazione, TestoWorkInfo, SwPublic)
				ImpostaValoriDiErrore(spCorrente.ErroreProcedura, spCorrente.DescrizioneErrore, spCorrente.NumeroErroreProcedura)
				' As elsewhere, CShort on the returned year raises an overflow if the value
				' exceeds the Int16 range.
				ImpostaValoriChiamata(CShort(spCorrente.AnnoRiferimento), CInt(spCorrente.NumeroChiamata))

		End Select

	End Sub

	''' <summary>
	''' Shares a ticket reached from the view of hardware objects the user assists.
	''' </summary>
	Friend Sub SPShareATicketOnAnHardwareObjectIAssist(NomeServer As String, NomeDataBase As String, SwTestaDirittiEsecuzione As Boolean, SIDOrganizzazione As Guid, SIDTipoChiamata As Guid, AnnoRiferimento As Int16, NumeroChiamata As Integer, SIDPostazione As Guid, TestoWorkInfo As String, SwPublic As Boolean)

		If VersioneRidottaDataBase_internal Is Nothing Then

			VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
			VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)

		End If

		Select Case VersioneRidottaDataBase_internal

			Case Else

				Dim spCorrente As New SP35(ConnectionTimeOut_internal)
				' A fresh SP35 with the current ConnectionTimeOut_internal is used. A change to
				' the timeout between calls applies to the next share.
				spCorrente.SPShareATicketOnAnHardwareObjectIAssist350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDPostazione, TestoWorkInfo, SwPublic)
				ImpostaValoriDiErrore(spCorrente.ErroreProcedura, spCorrente.DescrizioneErrore, spCorrente.NumeroErroreProcedura)
				ImpostaValoriChiamata(CShort(spCorrente.AnnoRiferimento), CInt(spCorrente.NumeroChiamata))

		End Select

	End Sub

	''' <summary>
	''' Shares a ticket reached from the view of hardware objects the user owns.
	''' </summary>
	Friend Sub SPShareATicketOnAnHardwareObjectIOwn(NomeServer As String, NomeDataBase As String, SwTestaDirittiEsecuzione As Boolean, SIDOrganizzazione As Guid, SIDTipoChiamata As Guid, AnnoRiferimento As Int16, NumeroChiamata As Integer, SIDPostazione As Guid, TestoWorkInfo As String, SwPublic As Boolean)

		If VersioneRidottaDataBase_internal Is Nothing Then

			VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
			VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)

		End If

		Select Case VersioneRidottaDataBase_internal

			Case Else

				Dim spCorrente As New SP35(ConnectionTimeOut_internal)
				spCorrente.SPShareATicketOnAnHardwareObjectIOwn350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDPostazione, TestoWorkInfo, SwPublic)
				' Error values replace whatever ImpostaValoriDiErrore held from any earlier call
				' on this object.
				ImpostaValoriDiErrore(spCorrente.ErroreProcedura, spCorrente.DescrizioneErrore, spCorrente.NumeroErroreProcedura)
				ImpostaValoriChiamata(CShort(spCorrente.AnnoRiferimento), CInt(spCorrente.NumeroChiamata))

		End Select

	End Sub

	''' <summary>
	''' Shares a ticket reached from the view of hardware objects inside workstations the user
	''' assists.
	''' </summary>
	Friend Sub SPShareATicketOnAnHardwareObjectInAWorkstationIAssist(NomeServer As String, NomeDataBase As String, SwTestaDirittiEsecuzione As Boolean, SIDOrganizzazione As Guid, SIDTipoChiamata As Guid, AnnoRiferimento As Int16, NumeroChiamata As Integer, SIDPostazione As Guid, TestoWorkInfo As String, SwPublic As Boolean)

		If VersioneRidottaDataBase_internal Is Nothing Then

			VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
			VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)

		End If

		Select Case VersioneRidottaDataBase_internal

			Case Else

				Dim spCorrente As New SP35(ConnectionTimeOut_internal)
				' The Case Else above runs for every cached version, so this SP35 call is made
				' whatever version was read.
				spCorrente.SPShareATicketOnAnHardwareObjectInAWorkstationIAssist350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDPostazione, TestoWorkInfo, SwPublic)
				ImpostaValoriDiErrore(spCorrente.ErroreProcedura, spCorrente.DescrizioneErrore, spCorrente.NumeroErroreProcedura)
				ImpostaValoriChiamata(CShort(spCorrente.AnnoRiferimento), CInt(spCorrente.NumeroChiamata))

		End Select

	End Sub

	''' <summary>
	''' Shares a ticket reached from the view of hardware objects inside workstations the user owns.
	''' It is the last branch SPShareATicket can route to.
	''' </summary>
	Friend Sub SPShareATicketOnAnHardwareObjectInAWorkstationIOwn(NomeServer As String, NomeDataBase As String, SwTestaDirittiEsecuzione As Boolean, SIDOrganizzazione As Guid, SIDTipoChiamata As Guid, AnnoRiferimento As Int16, NumeroChiamata As Integer, SIDPostazione As Guid, TestoWorkInfo As String, SwPublic As Boolean)

		If VersioneRidottaDataBase_internal Is Nothing Then

			VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
			VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)

		End If

		Select Case VersioneRidottaDataBase_internal

			Case Else

				Dim spCorrente As New SP35(ConnectionTimeOut_internal)
				' The call is synchronous. The error and ticket values are copied only after it
				' returns.
				spCorrente.SPShareATicketOnAnHardwareObjectInAWorkstationIOwn350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDPostazione, TestoWorkInfo, SwPublic)
				ImpostaValoriDiErrore(spCorrente.ErroreProcedura, spCorrente.DescrizioneErrore, spCorrente.NumeroErroreProcedura)
				ImpostaValoriChiamata(CShort(spCorrente.AnnoRiferimento), CInt(spCorrente.NumeroChiamata))

		End Select

	End Sub

#End Region

End Class
