' Routes four ticket actions (attaching a document, adding a workinfo note, evaluating and
' reopening) to the SP35 method that matches the ticket list view the caller is working from.
' Every public method follows the same path: it caches the database version on this instance the
' first time it is needed, builds a fresh SP35 with the instance's connection timeout, picks one
' SP35 call with a Select Case on QueryCorrente, then copies the error state and the resulting
' ticket year and number back into this instance through ImpostaValoriDiErrore and
' ImpostaValoriChiamata. Callers therefore read the outcome from this SP instance after the call
' returns, not from a return value. Arguments are passed through unchanged, except that some
' branches drop parameters their target method does not accept.
Partial Public Class SP

	''' <summary>
	''' Passes all thirteen values after QueryCorrente, in the same order, to whichever SP35 method
	''' the view selects. Nothing is validated here, so empty names, a Nothing byte array or empty
	''' Guids reach SP35 exactly as given.
	''' </summary>
	Public Sub SPAttachADocumentToATicketForView(ByVal QueryCorrente As QueryChiamateUtilizzabile, ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal SIDDocumento As Guid, ByVal NomeDocumento As String, ByVal IsLink As Boolean, ByVal ImageDocumento As Byte(), ByVal TestoWorkinfo As String, ByVal SwPublic As Boolean)
		' The version is read from the server only while the reduced field is Nothing, so it is
		' fetched once per SP instance and later calls to any of these four methods reuse it. If
		' VersioneCompletaDatabase throws, the reduced field stays Nothing and the next call tries
		' again.
		If VersioneRidottaDataBase_internal Is Nothing Then
			VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
			VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
		End If
		' A new SP35 is created on every call, so its error fields and ticket values start from
		' its own initial state and nothing carries over from an earlier action.
		Dim ProceduraCorrente As New SP35(ConnectionTimeOut_internal)
		' Each case maps one list view to one SP35 call. A QueryCorrente value with no matching
		' case calls nothing, and the two lines after End Select then copy whatever the untouched
		' SP35 holds.
		Select Case QueryCorrente
			' The all-tickets view calls SPDocumentoChiamataCreaOModifica350, whose name follows a
			' different pattern from the other branches, but its argument list is identical to
			' theirs.
			Case QueryChiamateUtilizzabile.VWListOfAllTickets
				ProceduraCorrente.SPDocumentoChiamataCreaOModifica350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDDocumento, NomeDocumento, IsLink, ImageDocumento, TestoWorkinfo, SwPublic)
			' Each remaining branch calls the variant named after its view, with the same thirteen
			' arguments in the same order. Adding a view to the enumeration means adding a case
			' here and in the three methods below.
			Case QueryChiamateUtilizzabile.VWListOfTicketsAssignedToMyGroups
				ProceduraCorrente.SPAttachADocumentToATicketAssignedToMyGroups350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDDocumento, NomeDocumento, IsLink, ImageDocumento, TestoWorkinfo, SwPublic)
			Case QueryChiamateUtilizzabile.VWListOfTicketsAssignedToMe
				ProceduraCorrente.SPAttachADocumentToATicketAssignedToMe350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDDocumento, NomeDocumento, IsLink, ImageDocumento, TestoWorkinfo, SwPublic)
			Case QueryChiamateUtilizzabile.VWListOfTicketsCreatedByMe
				ProceduraCorrente.SPAttachADocumentToATicketCreatedByMe350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDDocumento, NomeDocumento, IsLink, ImageDocumento, TestoWorkinfo, SwPublic)
			Case QueryChiamateUtilizzabile.VWListOfTicketsWhereWelteRiaTheContact
				ProceduraCorrente.SPAttachADocumentToATicketWhereWelteRiaTheContact350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDDocumento, NomeDocumento, IsLink, ImageDocumento, TestoWorkinfo, SwPublic)
			Case QueryChiamateUtilizzabile.VWListOfTicketsSharedWithMe
				ProceduraCorrente.SPAttachADocumentToATicketSharedWithMe350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDDocumento, NomeDocumento, IsLink, ImageDocumento, TestoWorkinfo, SwPublic)
			Case QueryChiamateUtilizzabile.VWListOfTicketsOnEnterpriseServicesImConnectedWith
				ProceduraCorrente.SPAttachADocumentToATicketOnAnEnterpriseServiceImConnectedWith350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDDocumento, NomeDocumento, IsLink, ImageDocumento, TestoWorkinfo, SwPublic)
			Case QueryChiamateUtilizzabile.VWListOfTicketsOnEnterpriseServicesIOwn
				ProceduraCorrente.SPAttachADocumentToATicketOnAnEnterpriseServiceIOwn350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDDocumento, NomeDocumento, IsLink, ImageDocumento, TestoWorkinfo, SwPublic)
			Case QueryChiamateUtilizzabile.VWListOfTicketsOnWorkstationsIAssist
				ProceduraCorrente.SPAttachADocumentToATicketOnAWorkstationIAssist350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDDocumento, NomeDocumento, IsLink, ImageDocumento, TestoWorkinfo, SwPublic)
			Case QueryChiamateUtilizzabile.VWListOfTicketsOnWorkstationsIOwn
				ProceduraCorrente.SPAttachADocumentToATicketOnAWorkstationIOwn350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDDocumento, NomeDocumento, IsLink, ImageDocumento, TestoWorkinfo, SwPublic)
			Case QueryChiamateUtilizzabile.VWListOfTicketsOnHardwareObjectsIAssist
				ProceduraCorrente.SPAttachADocumentToATicketOnAnHardwareObjectIAssist350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDDocumento, NomeDocumento, IsLink, ImageDocumento, TestoWorkinfo, SwPublic)
			Case QueryChiamateUtilizzabile.VWListOfTicketsOnHardwareObjectsIOwn
				ProceduraCorrente.SPAttachADocumentToATicketOnAnHardwareObjectIOwn350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDDocumento, NomeDocumento, IsLink, ImageDocumento, TestoWorkinfo, SwPublic)
			Case QueryChiamateUtilizzabile.VWListOfTicketsOnHardwareObjectsInWorkstationsIAssist
				ProceduraCorrente.SPAttachADocumentToATicketOnAnHardwareObjectInAWorkstationIAssist350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDDocumento, NomeDocumento, IsLink, ImageDocumento, TestoWorkinfo, SwPublic)
			Case QueryChiamateUtilizzabile.VWListOfTicketsOnHardwareObjectsInWorkstationsIOwn
				ProceduraCorrente.SPAttachADocumentToATicketOnAnHardwareObjectInAWorkstationIOwn350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDDocumento, NomeDocumento, IsLink, ImageDocumento, TestoWorkinfo, SwPublic)
		End Select
		' The error state is copied before the ticket values, and both calls run whether or not
		' SP35 reported an error. On failure, the year and number are therefore still copied from
		' the procedure object.
		ImpostaValoriDiErrore(ProceduraCorrente.ErroreProcedura, ProceduraCorrente.DescrizioneErrore, ProceduraCorrente.NumeroErroreProcedura)
		' The year and number are read back from SP35 rather than reused from the arguments.
		' CShort and CInt narrow them, and a value outside the Short or Integer range raises
		' OverflowException here, after the error values have already been set.
		ImpostaValoriChiamata(CShort(ProceduraCorrente.AnnoRiferimento), CInt(ProceduraCorrente.NumeroChiamata))
	End Sub

	''' <summary>
	''' Same flow as SPAttachADocumentToATicketForView, but the only payload is the workinfo text
	''' and its public flag. The nine values after QueryCorrente go to the chosen SP35 method in
	''' order.
	''' </summary>
	Public Sub SPAddAWorkinfoToATicketForView(ByVal QueryCorrente As QueryChiamateUtilizzabile, ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal TestoWorkInfo As String, ByVal SwPublic As Boolean)
		' The version cache is shared with the other three methods, so a call to any one of them
		' fills it for all.
		If VersioneRidottaDataBase_internal Is Nothing Then
			VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
			VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
		End If
		' The timeout comes from this instance, so a timeout changed before the call applies to
		' this action.
		Dim ProceduraCorrente As New SP35(ConnectionTimeOut_internal)
		Select Case QueryCorrente
			Case QueryChiamateUtilizzabile.VWListOfAllTickets
				' The all-tickets view maps to the generic SPChiamataAggiungiWorkinfo350. The
				' other thirteen views each have their own variant with the same argument list.
				ProceduraCorrente.SPChiamataAggiungiWorkinfo350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, TestoWorkInfo, SwPublic)
			Case QueryChiamateUtilizzabile.VWListOfTicketsAssignedToMyGroups
				ProceduraCorrente.SPAddAWorkinfoToATicketAssignedToMyGroups350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, TestoWorkInfo, SwPublic)
			Case QueryChiamateUtilizzabile.VWListOfTicketsAssignedToMe
				ProceduraCorrente.SPAddAWorkinfoToATicketAssignedToMe350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, TestoWorkInfo, SwPublic)
			Case QueryChiamateUtilizzabile.VWListOfTicketsCreatedByMe
				ProceduraCorrente.SPAddAWorkinfoToATicketCreatedByMe350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, TestoWorkInfo, SwPublic)
			Case QueryChiamateUtilizzabile.VWListOfTicketsWhereWelteRiaTheContact
				ProceduraCorrente.SPAddAWorkinfoToATicketWhereWelteRiaTheContact350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, TestoWorkInfo, SwPublic)
			Case QueryChiamateUtilizzabile.VWListOfTicketsSharedWithMe
				ProceduraCorrente.SPAddAWorkinfoToATicketSharedWithMe350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, TestoWorkInfo, SwPublic)
			Case QueryChiamateUtilizzabile.VWListOfTicketsOnEnterpriseServicesImConnectedWith
				ProceduraCorrente.SPAddAWorkinfoToATicketOnAnEnterpriseServiceImConnectedWith350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, TestoWorkInfo, SwPublic)
			Case QueryChiamateUtilizzabile.VWListOfTicketsOnEnterpriseServicesIOwn
				ProceduraCorrente.SPAddAWorkinfoToATicketOnAnEnterpriseServiceIOwn350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, TestoWorkInfo, SwPublic)
			Case QueryChiamateUtilizzabile.VWListOfTicketsOnWorkstationsIAssist
				ProceduraCorrente.SPAddAWorkinfoToATicketOnAWorkstationIAssist350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, TestoWorkInfo, SwPublic)
			Case QueryChiamateUtilizzabile.VWListOfTicketsOnWorkstationsIOwn
				ProceduraCorrente.SPAddAWorkinfoToATicketOnAWorkstationIOwn350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, TestoWorkInfo, SwPublic)
			Case QueryChiamateUtilizzabile.VWListOfTicketsOnHardwareObjectsIAssist
				ProceduraCorrente.SPAddAWorkinfoToATicketOnAnHardwareObjectIAssist350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, TestoWorkInfo, SwPublic)
			Case QueryChiamateUtilizzabile.VWListOfTicketsOnHardwareObjectsIOwn
				ProceduraCorrente.SPAddAWorkinfoToATicketOnAnHardwareObjectIOwn350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, TestoWorkInfo, SwPublic)
			Case QueryChiamateUtilizzabile.VWListOfTicketsOnHardwareObjectsInWorkstationsIAssist
				ProceduraCorrente.SPAddAWorkinfoToATicketOnAnHardwareObjectInAWorkstationIAssist350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, TestoWorkInfo, SwPublic)
			Case QueryChiamateUtilizzabile.VWListOfTicketsOnHardwareObjectsInWorkstationsIOwn
				ProceduraCorrente.SPAddAWorkinfoToATicketOnAnHardwareObjectInAWorkstationIOwn350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, TestoWorkInfo, SwPublic)
		End Select
		ImpostaValoriDiErrore(ProceduraCorrente.ErroreProcedura, ProceduraCorrente.DescrizioneErrore, ProceduraCorrente.NumeroErroreProcedura)
		' As in the other methods, the ticket values are read back from SP35 rather than reused
		' from the arguments.
		ImpostaValoriChiamata(CShort(ProceduraCorrente.AnnoRiferimento), CInt(ProceduraCorrente.NumeroChiamata))
	End Sub

	''' <summary>
	''' Valutazione is a Byte, so only 0 to 255 can be passed, and no narrower range is checked
	''' here. SwIgnoraScadenzaTempo reaches only the three branches that call SPChiamataValuta350,
	''' because the view-specific evaluate methods take no such flag.
	''' </summary>
	Public Sub SPEvaluateATicketForView(ByVal QueryCorrente As QueryChiamateUtilizzabile, ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal SwIgnoraScadenzaTempo As Boolean, ByVal Valutazione As Byte, ByVal NoteValutazione As String)
		If VersioneRidottaDataBase_internal Is Nothing Then
			VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
			VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
		End If
		Dim ProceduraCorrente As New SP35(ConnectionTimeOut_internal)
		Select Case QueryCorrente
			Case QueryChiamateUtilizzabile.VWListOfAllTickets
				' The all-tickets, assigned-to-my-groups and assigned-to-me views share this same
				' call with identical arguments. Changing the behaviour for just one of those
				' views means splitting their cases apart.
				ProceduraCorrente.SPChiamataValuta350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SwIgnoraScadenzaTempo, Valutazione, NoteValutazione)
			Case QueryChiamateUtilizzabile.VWListOfTicketsAssignedToMyGroups
				ProceduraCorrente.SPChiamataValuta350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SwIgnoraScadenzaTempo, Valutazione, NoteValutazione)
			Case QueryChiamateUtilizzabile.VWListOfTicketsAssignedToMe
				ProceduraCorrente.SPChiamataValuta350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SwIgnoraScadenzaTempo, Valutazione, NoteValutazione)
			' From here on, the view-specific methods take nine arguments, without
			' SwIgnoraScadenzaTempo. For these eleven views the flag passed by the caller has no
			' effect.
			Case QueryChiamateUtilizzabile.VWListOfTicketsCreatedByMe
				ProceduraCorrente.SPEvaluateATicketCreatedByMe350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, Valutazione, NoteValutazione)
			Case QueryChiamateUtilizzabile.VWListOfTicketsWhereWelteRiaTheContact
				ProceduraCorrente.SPEvaluateATicketWhereWelteRiaTheContact350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, Valutazione, NoteValutazione)
			Case QueryChiamateUtilizzabile.VWListOfTicketsSharedWithMe
				ProceduraCorrente.SPEvaluateATicketSharedWithMe350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, Valutazione, NoteValutazione)
			Case QueryChiamateUtilizzabile.VWListOfTicketsOnEnterpriseServicesImConnectedWith
				ProceduraCorrente.SPEvaluateATicketOnAnEnterpriseServiceImConnectedWith350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, Valutazione, NoteValutazione)
			Case QueryChiamateUtilizzabile.VWListOfTicketsOnEnterpriseServicesIOwn
				ProceduraCorrente.SPEvaluateATicketOnAnEnterpriseServiceIOwn350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, Valutazione, NoteValutazione)
			Case QueryChiamateUtilizzabile.VWListOfTicketsOnWorkstationsIAssist
				ProceduraCorrente.SPEvaluateATicketOnAWorkstationIAssist350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, Valutazione, NoteValutazione)
			Case QueryChiamateUtilizzabile.VWListOfTicketsOnWorkstationsIOwn
				ProceduraCorrente.SPEvaluateATicketOnAWorkstationIOwn350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, Valutazione, NoteValutazione)
			Case QueryChiamateUtilizzabile.VWListOfTicketsOnHardwareObjectsIAssist
				ProceduraCorrente.SPEvaluateATicketOnAnHardwareObjectIAssist350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, Valutazione, NoteValutazione)
			Case QueryChiamateUtilizzabile.VWListOfTicketsOnHardwareObjectsIOwn
				ProceduraCorrente.SPEvaluateATicketOnAnHardwareObjectIOwn350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, Valutazione, NoteValutazione)
			Case QueryChiamateUtilizzabile.VWListOfTicketsOnHardwareObjectsInWorkstationsIAssist
				ProceduraCorrente.SPEvaluateATicketOnAnHardwareObjectInAWorkstationIAssist350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, Valutazione, NoteValutazione)
			Case QueryChiamateUtilizzabile.VWListOfTicketsOnHardwareObjectsInWorkstationsIOwn
				ProceduraCorrente.SPEvaluateATicketOnAnHardwareObjectInAWorkstationIOwn350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, Valutazione, NoteValutazione)
		End Select
		' The SP35 error flag, description and number are forwarded as they stand, and this method
		' does not branch on them.
		ImpostaValoriDiErrore(ProceduraCorrente.ErroreProcedura, ProceduraCorrente.DescrizioneErrore, ProceduraCorrente.NumeroErroreProcedura)
		ImpostaValoriChiamata(CShort(ProceduraCorrente.AnnoRiferimento), CInt(ProceduraCorrente.NumeroChiamata))
	End Sub

	''' <summary>
	''' Reopens the ticket and passes TestoWorkInfo with its public flag to the chosen method.
	''' SwIgnoraScadenzaTempo is passed on only in the first three cases, and the remaining views
	''' drop it.
	''' </summary>
	Public Sub SPReopenATicketForView(ByVal QueryCorrente As QueryChiamateUtilizzabile, ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal SwIgnoraScadenzaTempo As Boolean, ByVal TestoWorkInfo As String, ByVal SwPublic As Boolean)
		If VersioneRidottaDataBase_internal Is Nothing Then
			VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
			VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
		End If
		Dim ProceduraCorrente As New SP35(ConnectionTimeOut_internal)
		Select Case QueryCorrente
			Case QueryChiamateUtilizzabile.VWListOfAllTickets
				' The all-tickets and assigned-to-my-groups views both call SPChiamataRiapri350
				' with the same arguments.
				ProceduraCorrente.SPChiamataRiapri350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SwIgnoraScadenzaTempo, TestoWorkInfo, SwPublic)
			Case QueryChiamateUtilizzabile.VWListOfTicketsAssignedToMyGroups
				ProceduraCorrente.SPChiamataRiapri350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SwIgnoraScadenzaTempo, TestoWorkInfo, SwPublic)
			' The assigned-to-me view uses the separate SPChiamataMiaRiapri350, which takes the
			' same argument list as SPChiamataRiapri350, including the ignore-deadline flag.
			Case QueryChiamateUtilizzabile.VWListOfTicketsAssignedToMe
				ProceduraCorrente.SPChiamataMiaRiapri350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SwIgnoraScadenzaTempo, TestoWorkInfo, SwPublic)
			' The remaining eleven views call view-specific reopen methods that take nine
			' arguments, so SwIgnoraScadenzaTempo is not passed on for them.
			Case QueryChiamateUtilizzabile.VWListOfTicketsCreatedByMe
				ProceduraCorrente.SPReopenATicketCreatedByMe350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, TestoWorkInfo, SwPublic)
			Case QueryChiamateUtilizzabile.VWListOfTicketsWhereWelteRiaTheContact
				ProceduraCorrente.SPReopenATicketWhereWelteRiaTheContact350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, TestoWorkInfo, SwPublic)
			Case QueryChiamateUtilizzabile.VWListOfTicketsSharedWithMe
				ProceduraCorrente.SPReopenATicketSharedWithMe350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, TestoWorkInfo, SwPublic)
			Case QueryChiamateUtilizzabile.VWListOfTicketsOnEnterpriseServicesImConnectedWith
				ProceduraCorrente.SPReopenATicketOnAnEnterpriseServiceImConnectedWith350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, TestoWorkInfo, SwPublic)
			Case QueryChiamateUtilizzabile.VWListOfTicketsOnEnterpriseServicesIOwn
				ProceduraCorrente.SPReopenATicketOnAnEnterpriseServiceIOwn350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, TestoWorkInfo, SwPublic)
			Case QueryChiamateUtilizzabile.VWListOfTicketsOnWorkstationsIAssist
				ProceduraCorrente.SPReopenATicketOnAWorkstationIAssist350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, TestoWorkInfo, SwPublic)
			Case QueryChiamateUtilizzabile.VWListOfTicketsOnWorkstationsIOwn
				ProceduraCorrente.SPReopenATicketOnAWorkstationIOwn350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, TestoWorkInfo, SwPublic)
			Case QueryChiamateUtilizzabile.VWListOfTicketsOnHardwareObjectsIAssist
				ProceduraCorrente.SPReopenATicketOnAnHardwareObjectIAssist350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, TestoWorkInfo, SwPublic)
			Case QueryChiamateUtilizzabile.VWListOfTicketsOnHardwareObjectsIOwn
				ProceduraCorrente.SPReopenATicketOnAnHardwareObjectIOwn350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, TestoWorkInfo, SwPublic)
			Case QueryChiamateUtilizzabile.VWListOfTicketsOnHardwareObjectsInWorkstationsIAssist
				ProceduraCorrente.SPReopenATicketOnAnHardwareObjectInAWorkstationIAssist350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, TestoWorkInfo, SwPublic)
			Case QueryChiamateUtilizzabile.VWListOfTicketsOnHardwareObjectsInWorkstationsIOwn
				ProceduraCorrente.SPReopenATicketOnAnHardwareObjectInAWorkstationIOwn350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, TestoWorkInfo, SwPublic)
		End Select
		ImpostaValoriDiErrore(ProceduraCorrente.ErroreProcedura, ProceduraCorrente.DescrizioneErrore, ProceduraCorrente.NumeroErroreProcedura)
		' This closing step is the same in all four methods, so any change to how results are
		' published on this instance must be made in each of them.
		ImpostaValoriChiamata(CShort(ProceduraCorrente.AnnoRiferimento), CInt(ProceduraCorrente.NumeroChiamata))
	End Sub

End Class
