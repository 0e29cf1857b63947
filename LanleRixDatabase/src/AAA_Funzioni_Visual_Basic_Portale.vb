''' <summary>
''' Maps a portal procedure kind, a TipoProcedura value, to the name of the database view that
''' limits which tickets a procedure may reach, or which shares, attachments or work-log rows of
''' those tickets. Six independent Select Case lookups follow one scheme. QueryPerChiamate gives the
''' base ticket view for the add-workinfo, attach and share procedures, and the Shares, Attachments
''' and Worklog lookups give the matching detail view. The evaluate and reopen lookups reuse the
''' base views for their own procedure kinds. No function keeps state, and each returns an empty
''' string for any value it does not list, so a given procedure kind is answered by at most two of
''' these lookups.
''' </summary>
Module AAA_Funzioni_Visual_Basic_Portale

    ''' <summary>
    ''' A seconda del tipo procedura ti dice qual'è la stringa with che limita gli oggetti accessibili al soggetto
    ''' </summary>
    ''' <param name="TipoProceduraSelezionata">Tipo procedura (per pagina) che sto trattando</param>
    ''' <returns>Ritorna la query corrispondente che restringe il campo (ad esempio VWListOfTicketsAssignedToMyGroups). Una vwListOf... per capirsi.</returns>
    Public Function QueryPerChiamate(ByVal TipoProceduraSelezionata As TipoProcedura) As String
        ' Starts empty and stays so when no Case matches, so an unlisted procedure gets an empty
        ' string; every SPEvaluate and SPReopen value ends up here, since this lookup lists
        ' neither kind.
        Dim Query As String = ""

        ' Each Case groups the three actions on one ticket scope (add a work info, attach a
        ' document, share the ticket) because all three filter on the same set of tickets and so
        ' share one base view.
        Select Case TipoProceduraSelezionata

            Case TipoProcedura.SPAddAWorkinfoToATicketAssignedToMyGroups, _
                TipoProcedura.SPAttachADocumentToATicketAssignedToMyGroups, _
                TipoProcedura.SPShareATicketAssignedToMyGroups
                ' Example: SPShareATicketAssignedToMyGroups lands here, and QuerySharesPerChiamate
                ' turns the same value into this name with Shares appended.
                Query = "VWListOfTicketsAssignedToMyGroups"

            Case TipoProcedura.SPAddAWorkinfoToATicketAssignedToMe, _
                TipoProcedura.SPAttachADocumentToATicketAssignedToMe, _
                TipoProcedura.SPShareATicketAssignedToMe
                Query = "VWListOfTicketsAssignedToMe"

            Case TipoProcedura.SPAddAWorkinfoToATicketCreatedByMe, _
                TipoProcedura.SPAttachADocumentToATicketCreatedByMe, _
                TipoProcedura.SPShareATicketCreatedByMe
                Query = "VWListOfTicketsCreatedByMe"

            ' The scope word WelteRia is kept exactly as written, and every other lookup in this
            ' file spells it the same way, so renaming it means changing the view names in all six
            ' functions together.
            Case TipoProcedura.SPAddAWorkinfoToATicketWhereWelteRiaTheContact, _
                TipoProcedura.SPAttachADocumentToATicketWhereWelteRiaTheContact, _
                TipoProcedura.SPShareATicketWhereWelteRiaTheContact
                Query = "VWListOfTicketsWhereWelteRiaTheContact"

            Case TipoProcedura.SPAddAWorkinfoToATicketSharedWithMe, _
                TipoProcedura.SPAttachADocumentToATicketSharedWithMe, _
                TipoProcedura.SPShareATicketSharedWithMe
                Query = "VWListOfTicketsSharedWithMe"

            ' The procedure names use the singular AnEnterpriseService while the view names use
            ' the plural EnterpriseServices, so view names cannot be built from the enum text by
            ' simple string edits.
            Case TipoProcedura.SPAddAWorkinfoToATicketOnAnEnterpriseServiceImConnectedWith, _
                TipoProcedura.SPAttachADocumentToATicketOnAnEnterpriseServiceImConnectedWith, _
                TipoProcedura.SPShareATicketOnAnEnterpriseServiceImConnectedWith
                Query = "VWListOfTicketsOnEnterpriseServicesImConnectedWith"

            Case TipoProcedura.SPAddAWorkinfoToATicketOnAnEnterpriseServiceIOwn, _
                TipoProcedura.SPAttachADocumentToATicketOnAnEnterpriseServiceIOwn, _
                TipoProcedura.SPShareATicketOnAnEnterpriseServiceIOwn
                Query = "VWListOfTicketsOnEnterpriseServicesIOwn"

            Case TipoProcedura.SPAddAWorkinfoToATicketOnAWorkstationIAssist, _
                TipoProcedura.SPAttachADocumentToATicketOnAWorkstationIAssist, _
                TipoProcedura.SPShareATicketOnAWorkstationIAssist
                Query = "VWListOfTicketsOnWorkstationsIAssist"

            Case TipoProcedura.SPAddAWorkinfoToATicketOnAWorkstationIOwn, _
                TipoProcedura.SPAttachADocumentToATicketOnAWorkstationIOwn, _
                TipoProcedura.SPShareATicketOnAWorkstationIOwn
                Query = "VWListOfTicketsOnWorkstationsIOwn"

            Case TipoProcedura.SPAddAWorkinfoToATicketOnAnHardwareObjectIAssist, _
                TipoProcedura.SPAttachADocumentToATicketOnAnHardwareObjectIAssist, _
                TipoProcedura.SPShareATicketOnAnHardwareObjectIAssist
                Query = "VWListOfTicketsOnHardwareObjectsIAssist"

            Case TipoProcedura.SPAddAWorkinfoToATicketOnAnHardwareObjectIOwn, _
                TipoProcedura.SPAttachADocumentToATicketOnAnHardwareObjectIOwn, _
                TipoProcedura.SPShareATicketOnAnHardwareObjectIOwn
                Query = "VWListOfTicketsOnHardwareObjectsIOwn"

            ' The hardware-in-workstation scopes are separate cases with their own view and are
            ' not merged with the plain hardware-object scopes above.
            Case TipoProcedura.SPAddAWorkinfoToATicketOnAnHardwareObjectInAWorkstationIAssist, _
                TipoProcedura.SPAttachADocumentToATicketOnAnHardwareObjectInAWorkstationIAssist, _
                TipoProcedura.SPShareATicketOnAnHardwareObjectInAWorkstationIAssist
                Query = "VWListOfTicketsOnHardwareObjectsInWorkstationsIAssist"

            Case TipoProcedura.SPAddAWorkinfoToATicketOnAnHardwareObjectInAWorkstationIOwn, _
                TipoProcedura.SPAttachADocumentToATicketOnAnHardwareObjectInAWorkstationIOwn, _
                TipoProcedura.SPShareATicketOnAnHardwareObjectInAWorkstationIOwn
                Query = "VWListOfTicketsOnHardwareObjectsInWorkstationsIOwn"

        End Select

        ' The value is only a view name, with no select or where text around it.
        Return Query
    End Function

    ''' <summary>
    ''' A seconda del tipo procedura ti dice qual'è lo share della sua vista
    ''' </summary>
    ''' <param name="TipoProceduraSelezionata">Tipo procedura (per pagina) che sto trattando</param>
    ''' <returns>Ritorna la query corrispondente che restringe il campo (ad esempio VWListOfTicketsAssignedToMyGroupsShares). Una vwListOf... per capirsi.</returns>
    Public Function QuerySharesPerChiamate(ByVal TipoProceduraSelezionata As TipoProcedura) As String
        ' Same empty default as QueryPerChiamate, but only the thirteen SPShare values are listed,
        ' so an add-workinfo or attach value returns an empty string here even though
        ' QueryPerChiamate answers it.
        Dim Query As String = ""

        ' One case per scope, in the same order as QueryPerChiamate; each result is that scope's
        ' base view with Shares appended. For example, SPShareATicketOnAWorkstationIOwn gives
        ' VWListOfTicketsOnWorkstationsIOwn there and VWListOfTicketsOnWorkstationsIOwnShares
        ' here.
        Select Case TipoProceduraSelezionata

            Case TipoProcedura.SPShareATicketAssignedToMyGroups
                Query = "VWListOfTicketsAssignedToMyGroupsShares"

            Case TipoProcedura.SPShareATicketAssignedToMe
                Query = "VWListOfTicketsAssignedToMeShares"

            Case TipoProcedura.SPShareATicketCreatedByMe
                Query = "VWListOfTicketsCreatedByMeShares"

            Case TipoProcedura.SPShareATicketWhereWelteRiaTheContact
                Query = "VWListOfTicketsWhereWelteRiaTheContactShares"

            Case TipoProcedura.SPShareATicketSharedWithMe
                Query = "VWListOfTicketsSharedWithMeShares"

            Case TipoProcedura.SPShareATicketOnAnEnterpriseServiceImConnectedWith
                Query = "VWListOfTicketsOnEnterpriseServicesImConnectedWithShares"

            Case TipoProcedura.SPShareATicketOnAnEnterpriseServiceIOwn
                Query = "VWListOfTicketsOnEnterpriseServicesIOwnShares"

            Case TipoProcedura.SPShareATicketOnAWorkstationIAssist
                Query = "VWListOfTicketsOnWorkstationsIAssistShares"

            Case TipoProcedura.SPShareATicketOnAWorkstationIOwn
                Query = "VWListOfTicketsOnWorkstationsIOwnShares"

            Case TipoProcedura.SPShareATicketOnAnHardwareObjectIAssist
                Query = "VWListOfTicketsOnHardwareObjectsIAssistShares"

            Case TipoProcedura.SPShareATicketOnAnHardwareObjectIOwn
                Query = "VWListOfTicketsOnHardwareObjectsIOwnShares"

            Case TipoProcedura.SPShareATicketOnAnHardwareObjectInAWorkstationIAssist
                Query = "VWListOfTicketsOnHardwareObjectsInWorkstationsIAssistShares"

            Case TipoProcedura.SPShareATicketOnAnHardwareObjectInAWorkstationIOwn
                Query = "VWListOfTicketsOnHardwareObjectsInWorkstationsIOwnShares"

        End Select

        ' An empty result means the value is not a share procedure and has no shares view in this
        ' lookup.
        Return Query
    End Function

    ''' <summary>
    ''' A seconda del tipo procedura ti dice qual'è la vista degli allegati dei ticket in cui è partecipo
    ''' </summary>
    ''' <param name="TipoProceduraSelezionata">Tipo procedura (per pagina) che sto trattando</param>
    ''' <returns>Ritorna la query corrispondente che restringe il campo (ad esempio VWListOfTicketsAssignedToMyGroupsAttachments). Una vwListOf... per capirsi.</returns>
    Public Function QueryAttachmentsPerChiamate(ByVal TipoProceduraSelezionata As TipoProcedura) As String
        ' Only the thirteen SPAttachADocument values are recognised; any other value, including
        ' the share and add-workinfo ones, falls through to the empty default.
        Dim Query As String = ""

        Select Case TipoProceduraSelezionata

            ' The usual result is the base view plus Attachments, as here:
            ' VWListOfTicketsAssignedToMyGroups becomes
            ' VWListOfTicketsAssignedToMyGroupsAttachments.
            Case TipoProcedura.SPAttachADocumentToATicketAssignedToMyGroups
                Query = "VWListOfTicketsAssignedToMyGroupsAttachments"

            Case TipoProcedura.SPAttachADocumentToATicketAssignedToMe
                Query = "VWListOfTicketsAssignedToMeAttachments"

            Case TipoProcedura.SPAttachADocumentToATicketCreatedByMe
                Query = "VWListOfTicketsCreatedByMeAttachments"

            Case TipoProcedura.SPAttachADocumentToATicketWhereWelteRiaTheContact
                ' This name is not the base view plus the suffix: it reads
                ' WhereWelteRiaTheContactMeAttachments. Code that builds these names by concatenation
                ' would not produce it.
                Query = "VWListOfTicketsWhereWelteRiaTheContactMeAttachments"

            Case TipoProcedura.SPAttachADocumentToATicketSharedWithMe
                Query = "VWListOfTicketsSharedWithMeAttachments"

            ' As in the base lookup, the enum name says AnEnterpriseService while the view name
            ' uses EnterpriseServices.
            Case TipoProcedura.SPAttachADocumentToATicketOnAnEnterpriseServiceImConnectedWith
                Query = "VWListOfTicketsOnEnterpriseServicesImConnectedWithAttachments"

            Case TipoProcedura.SPAttachADocumentToATicketOnAnEnterpriseServiceIOwn
                Query = "VWListOfTicketsOnEnterpriseServicesIOwnAttachments"

            Case TipoProcedura.SPAttachADocumentToATicketOnAWorkstationIAssist
                Query = "VWListOfTicketsOnWorkstationsIAssistAttachments"

            Case TipoProcedura.SPAttachADocumentToATicketOnAWorkstationIOwn
                Query = "VWListOfTicketsOnWorkstationsIOwnAttachments"

            Case TipoProcedura.SPAttachADocumentToATicketOnAnHardwareObjectIAssist
                Query = "VWListOfTicketsOnHardwareObjectsIAssistAttachments"

            Case TipoProcedura.SPAttachADocumentToATicketOnAnHardwareObjectIOwn
                Query = "VWListOfTicketsOnHardwareObjectsIOwnAttachments"

            Case TipoProcedura.SPAttachADocumentToATicketOnAnHardwareObjectInAWorkstationIAssist
                Query = "VWListOfTicketsOnHardwareObjectsInWorkstationsIAssistAttachments"

            Case TipoProcedura.SPAttachADocumentToATicketOnAnHardwareObjectInAWorkstationIOwn
                Query = "VWListOfTicketsOnHardwareObjectsInWorkstationsIOwnAttachments"

        End Select

        ' An empty result means the value is not an attach procedure.
        Return Query
    End Function

    ''' <summary>
    ''' A seconda del tipo procedura ti dice qual'è la vista dei work log dei ticket in cui sei coinvolto
    ''' </summary>
    ''' <param name="TipoProceduraSelezionata">Tipo procedura (per pagina) che sto trattando</param>
    ''' <returns>Ritorna la query corrispondente che restringe il campo (ad esempio VWListOfTicketsAssignedToMyGroupsWorklog). Una vwListOf... per capirsi.</returns>
    Public Function QueryWorkinfoPerChiamate(ByVal TipoProceduraSelezionata As TipoProcedura) As String
        ' Only the SPAddAWorkinfo values are recognised. The view suffix is Worklog, while the
        ' procedure names say Workinfo, so the enum text and the view text do not line up word for
        ' word.
        Dim Query As String = ""

        Select Case TipoProceduraSelezionata

            Case TipoProcedura.SPAddAWorkinfoToATicketAssignedToMyGroups
                Query = "VWListOfTicketsAssignedToMyGroupsWorklog"

            Case TipoProcedura.SPAddAWorkinfoToATicketAssignedToMe
                Query = "VWListOfTicketsAssignedToMeWorklog"

            Case TipoProcedura.SPAddAWorkinfoToATicketCreatedByMe
                Query = "VWListOfTicketsCreatedByMeWorklog"

            ' For this scope the work-log view follows the plain rule:
            ' VWListOfTicketsWhereWelteRiaTheContact plus Worklog, with no extra word in between.
            Case TipoProcedura.SPAddAWorkinfoToATicketWhereWelteRiaTheContact
                Query = "VWListOfTicketsWhereWelteRiaTheContactWorklog"

            Case TipoProcedura.SPAddAWorkinfoToATicketSharedWithMe
                Query = "VWListOfTicketsSharedWithMeWorklog"

            Case TipoProcedura.SPAddAWorkinfoToATicketOnAnEnterpriseServiceImConnectedWith
                Query = "VWListOfTicketsOnEnterpriseServicesImConnectedWithWorklog"

            Case TipoProcedura.SPAddAWorkinfoToATicketOnAnEnterpriseServiceIOwn
                Query = "VWListOfTicketsOnEnterpriseServicesIOwnWorklog"

            Case TipoProcedura.SPAddAWorkinfoToATicketOnAWorkstationIAssist
                Query = "VWListOfTicketsOnWorkstationsIAssistWorklog"

            Case TipoProcedura.SPAddAWorkinfoToATicketOnAWorkstationIOwn
                Query = "VWListOfTicketsOnWorkstationsIOwnWorklog"

            Case TipoProcedura.SPAddAWorkinfoToATicketOnAnHardwareObjectIAssist
                Query = "VWListOfTicketsOnHardwareObjectsIAssistWorklog"

            Case TipoProcedura.SPAddAWorkinfoToATicketOnAnHardwareObjectIOwn
                Query = "VWListOfTicketsOnHardwareObjectsIOwnWorklog"

            Case TipoProcedura.SPAddAWorkinfoToATicketOnAnHardwareObjectInAWorkstationIAssist
                Query = "VWListOfTicketsOnHardwareObjectsInWorkstationsIAssistWorklog"

            Case TipoProcedura.SPAddAWorkinfoToATicketOnAnHardwareObjectInAWorkstationIOwn
                Query = "VWListOfTicketsOnHardwareObjectsInWorkstationsIOwnWorklog"

        End Select

        ' An empty result means the value is not an add-workinfo procedure.
        Return Query
    End Function

    ''' <summary>
    ''' A seconda del tipo procedura ti dice qual'e' la vista utilizzata per individuare i ticket che possono essere valutati (chiusura)
    ''' </summary>
    ''' <param name="TipoProceduraSelezionata">Tipo procedura (per pagina) che sto trattando</param>
    ''' <returns>Ritorna la query corrispondente che restringe il campo (ad esempio VWListOfTicketsCreatedByMe). Una vwListOf... per capirsi.</returns>
    Public Function QueryValutazionePerChiamate(ByVal TipoProceduraSelezionata As TipoProcedura) As String
        ' Covers eleven evaluate scopes, two fewer than the base lookup: no scope for tickets
        ' assigned to me or to my groups is listed, so those and every non-evaluate value return
        ' an empty string.
        Dim Query As String = ""

        ' Each result is the same base view QueryPerChiamate gives for the matching scope. For
        ' example, SPEvaluateATicketCreatedByMe here and SPShareATicketCreatedByMe there both lead
        ' to VWListOfTicketsCreatedByMe. QueryPerChiamate returns an empty string for evaluate
        ' values, so this lookup is the one that answers them.
        Select Case TipoProceduraSelezionata
            Case TipoProcedura.SPEvaluateATicketCreatedByMe
                Query = "VWListOfTicketsCreatedByMe"
            Case TipoProcedura.SPEvaluateATicketWhereWelteRiaTheContact
                Query = "VWListOfTicketsWhereWelteRiaTheContact"
            Case TipoProcedura.SPEvaluateATicketSharedWithMe
                Query = "VWListOfTicketsSharedWithMe"
            Case TipoProcedura.SPEvaluateATicketOnAnEnterpriseServiceImConnectedWith
                Query = "VWListOfTicketsOnEnterpriseServicesImConnectedWith"
            Case TipoProcedura.SPEvaluateATicketOnAnEnterpriseServiceIOwn
                Query = "VWListOfTicketsOnEnterpriseServicesIOwn"
            Case TipoProcedura.SPEvaluateATicketOnAWorkstationIAssist
                Query = "VWListOfTicketsOnWorkstationsIAssist"
            Case TipoProcedura.SPEvaluateATicketOnAWorkstationIOwn
                Query = "VWListOfTicketsOnWorkstationsIOwn"
            Case TipoProcedura.SPEvaluateATicketOnAnHardwareObjectIAssist
                Query = "VWListOfTicketsOnHardwareObjectsIAssist"
            Case TipoProcedura.SPEvaluateATicketOnAnHardwareObjectIOwn
                Query = "VWListOfTicketsOnHardwareObjectsIOwn"
            Case TipoProcedura.SPEvaluateATicketOnAnHardwareObjectInAWorkstationIAssist
                Query = "VWListOfTicketsOnHardwareObjectsInWorkstationsIAssist"
            Case TipoProcedura.SPEvaluateATicketOnAnHardwareObjectInAWorkstationIOwn
                Query = "VWListOfTicketsOnHardwareObjectsInWorkstationsIOwn"
        End Select

        ' An empty result means the value is not one of the eleven evaluate procedures.
        Return Query
    End Function

    ''' <summary>
    ''' A seconda del tipo procedura ti dice qual'e' la vista utilizzata per individuare i ticket che possono essere riaperti
    ''' </summary>
    ''' <param name="TipoProceduraSelezionata">Tipo procedura (per pagina) che sto trattando</param>
    ''' <returns>Ritorna la query corrispondente che restringe il campo (ad esempio VWListOfTicketsCreatedByMe). Una vwListOf... per capirsi.</returns>
    Public Function QueryRiaperturaPerChiamate(ByVal TipoProceduraSelezionata As TipoProcedura) As String
        ' Same eleven scopes and the same view names as QueryValutazionePerChiamate, keyed on the
        ' SPReopen values instead. A view renamed in one lookup is not changed in the others, so
        ' the base view names must be kept in step by hand across QueryPerChiamate, this function
        ' and the evaluate lookup.
        Dim Query As String = ""

        ' The two assigned scopes are again absent, so reopening follows the same ticket sets as
        ' evaluating. For example, SPReopenATicketSharedWithMe gives VWListOfTicketsSharedWithMe,
        ' just as SPEvaluateATicketSharedWithMe does.
        Select Case TipoProceduraSelezionata
            Case TipoProcedura.SPReopenATicketCreatedByMe
                Query = "VWListOfTicketsCreatedByMe"
            Case TipoProcedura.SPReopenATicketWhereWelteRiaTheContact
                Query = "VWListOfTicketsWhereWelteRiaTheContact"
            Case TipoProcedura.SPReopenATicketSharedWithMe
                Query = "VWListOfTicketsSharedWithMe"
            Case TipoProcedura.SPReopenATicketOnAnEnterpriseServiceImConnectedWith
                Query = "VWListOfTicketsOnEnterpriseServicesImConnectedWith"
            Case TipoProcedura.SPReopenATicketOnAnEnterpriseServiceIOwn
                Query = "VWListOfTicketsOnEnterpriseServicesIOwn"
            Case TipoProcedura.SPReopenATicketOnAWorkstationIAssist
                Query = "VWListOfTicketsOnWorkstationsIAssist"
            Case TipoProcedura.SPReopenATicketOnAWorkstationIOwn
                Query = "VWListOfTicketsOnWorkstationsIOwn"
            Case TipoProcedura.SPReopenATicketOnAnHardwareObjectIAssist
                Query = "VWListOfTicketsOnHardwareObjectsIAssist"
            Case TipoProcedura.SPReopenATicketOnAnHardwareObjectIOwn
                Query = "VWListOfTicketsOnHardwareObjectsIOwn"
            Case TipoProcedura.SPReopenATicketOnAnHardwareObjectInAWorkstationIAssist
                Query = "VWListOfTicketsOnHardwareObjectsInWorkstationsIAssist"
            Case TipoProcedura.SPReopenATicketOnAnHardwareObjectInAWorkstationIOwn
                Query = "VWListOfTicketsOnHardwareObjectsInWorkstationsIOwn"
        End Select

        ' An empty result means the value is not a reopen procedure.
        Return Query
    End Function

End Module
