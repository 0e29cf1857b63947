' Builds readable scope paths for search results by turning a chain of identifying GUIDs, from
' organization downward, into their descriptions read from the database and joining them with
' backslashes. Each function walks its levels in a fixed order and returns as soon as it meets a
' null GUID, so the deeper levels are then never read. A null organization yields the "whole
' database" resource text instead of a path. All lookups use the form's shared server and database
' name fields, and some also use its connection timeout.
Imports LanleRix.ModuliComuni.ModuliComuni
Imports LanleRix.ModuliStampa.ModuliStampa
Imports LanleRix.Registry.RegisterManager

Partial Public Class FormRicercaElementi350
    Inherits Form

#Region "Dichiarazione di variabili"

    'LanleRix.ModuliComuni

    'Altri valori recuperati dal registro

#End Region

#Region "Risolvi stringhe di ambito"

    ''' <summary>Risolve la stringa di ambito dei risultati</summary>
    Private Function RisolviStringaAmbitoOggettoHardwareOPostazione(ByVal SIDOrganizzazione As Guid, ByVal SIDArea As Guid, ByVal SIDSito As Guid, ByVal SIDBuilding As Guid, ByVal SIDPiano As Guid, ByVal SIDRoom As Guid, ByVal SIDPostazione As Guid) As String
        Dim NomeOrganizzazione As String
        ' The result is built up in the function's own return variable, and each Exit Function
        ' returns the path built so far. For example, organization "A", area "B" and a null site
        ' give "A\B", even when building, floor, room and workstation GUIDs are set.
        If SIDOrganizzazione = GUID_NULLO Then
            ' Returns before any database lookup, so the remaining GUIDs are ignored.
            RisolviStringaAmbitoOggettoHardwareOPostazione = My.Resources.Tutto_il_database
            Exit Function
        Else
            ' This organization lookup takes no timeout argument, unlike the area-to-room lookups
            ' below, which pass ConnectionTimeOut_internal.
            NomeOrganizzazione = ModuliComuni_internal.LeggiDescrizioneOrganizzazione(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione)
            RisolviStringaAmbitoOggettoHardwareOPostazione = NomeOrganizzazione
        End If
        Dim NomeArea As String
        ' A null area leaves just the organization name as the result.
        If SIDArea = GUID_NULLO Then
            Exit Function
        Else
            ' Each level's lookup is given every ancestor GUID as well as its own.
            NomeArea = FunzioniTabelle.LeggiDescrizioneArea(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione, SIDArea)
            RisolviStringaAmbitoOggettoHardwareOPostazione = RisolviStringaAmbitoOggettoHardwareOPostazione & "\" & NomeArea
        End If
        Dim NomeSito As String
        If SIDSito = GUID_NULLO Then
            Exit Function
        Else
            NomeSito = FunzioniTabelle.LeggiDescrizioneSito(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione, SIDArea, SIDSito)
            RisolviStringaAmbitoOggettoHardwareOPostazione = RisolviStringaAmbitoOggettoHardwareOPostazione & "\" & NomeSito
        End If
        Dim NomeBuilding As String
        If SIDBuilding = GUID_NULLO Then
            Exit Function
        Else
            NomeBuilding = FunzioniTabelle.LeggiDescrizioneBuilding(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding)
            RisolviStringaAmbitoOggettoHardwareOPostazione = RisolviStringaAmbitoOggettoHardwareOPostazione & "\" & NomeBuilding
        End If
        Dim NomePiano As String
        ' The floor is read only when organization, area, site and building are all non-null.
        If SIDPiano = GUID_NULLO Then
            Exit Function
        Else
            NomePiano = FunzioniTabelle.LeggiDescrizionePiano(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano)
            RisolviStringaAmbitoOggettoHardwareOPostazione = RisolviStringaAmbitoOggettoHardwareOPostazione & "\" & NomePiano
        End If
        Dim NomeRoom As String
        If SIDRoom = GUID_NULLO Then
            Exit Function
        Else
            NomeRoom = FunzioniTabelle.LeggiDescrizioneRoom(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom)
            RisolviStringaAmbitoOggettoHardwareOPostazione = RisolviStringaAmbitoOggettoHardwareOPostazione & "\" & NomeRoom
        End If
        Dim NomePostazione As String
        ' The workstation is the last level, so a set workstation adds the seventh segment.
        If SIDPostazione = GUID_NULLO Then
            Exit Function
        Else
            ' This lookup takes only the organization and workstation GUIDs. It is still reached
            ' only when every level between them is non-null.
            NomePostazione = ModuliComuni_internal.LeggiDescrizionePostazione(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione, SIDPostazione)
            RisolviStringaAmbitoOggettoHardwareOPostazione = RisolviStringaAmbitoOggettoHardwareOPostazione & "\" & NomePostazione
        End If

    End Function

    ''' <summary>Risolve la stringa di ambito dei risultati</summary>
    Private Function RisolviStringaAmbitoServizioEnterprise(ByVal SIDOrganizzazione As Guid, ByVal SIDGruppoDiServizi As Guid) As String

        'Cerca il nome dell'organizzazione
        Dim NomeOrganizzazione As String
        ' Same pattern as the hardware path, with only two levels. A null organization returns the
        ' resource text and skips the service group.
        If SIDOrganizzazione = GUID_NULLO Then
            RisolviStringaAmbitoServizioEnterprise = My.Resources.Tutto_il_database
            Exit Function
        Else
            NomeOrganizzazione = ModuliComuni_internal.LeggiDescrizioneOrganizzazione(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione)
            RisolviStringaAmbitoServizioEnterprise = NomeOrganizzazione
        End If

        'Cerca nome del gruppo di servizi
        Dim NomeGruppoDiServizi As String
        ' A null service group leaves the result as the organization name alone, for example "A".
        If SIDGruppoDiServizi = GUID_NULLO Then
            Exit Function
        Else
            ' The service group is looked up within its organization, giving, for example, "A\G".
            NomeGruppoDiServizi = ModuliComuni_internal.LeggiDescrizioneGruppoDiServizi302(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione, SIDGruppoDiServizi)
            RisolviStringaAmbitoServizioEnterprise = RisolviStringaAmbitoServizioEnterprise & "\" & NomeGruppoDiServizi
        End If

    End Function

    ''' <summary>Risolve la stringa di ambito dei risultati</summary>
    Private Function RisolviStringaAmbitoFornitore(ByVal SIDOrganizzazione As Guid, ByVal SIDFornitore As Guid) As String

        'Cerca il nome dell'organizzazione
        Dim NomeOrganizzazione As String
        ' A null organization ends here with the resource text, whatever the supplier GUID is.
        If SIDOrganizzazione = GUID_NULLO Then
            RisolviStringaAmbitoFornitore = My.Resources.Tutto_il_database
            Exit Function
        Else
            NomeOrganizzazione = ModuliComuni_internal.LeggiDescrizioneOrganizzazione(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione)
            RisolviStringaAmbitoFornitore = NomeOrganizzazione
        End If

        'Cerca nome del fornitore
        Dim NomeFornitore As String
        ' A null supplier leaves just the organization name as the result.
        If SIDFornitore = GUID_NULLO Then
            Exit Function
        Else
            ' The supplier is looked up within its organization and appended after a backslash.
            NomeFornitore = ModuliComuni_internal.LeggiDescrizioneFornitore(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione, SIDFornitore)
            RisolviStringaAmbitoFornitore = RisolviStringaAmbitoFornitore & "\" & NomeFornitore
        End If

    End Function

#End Region

End Class
