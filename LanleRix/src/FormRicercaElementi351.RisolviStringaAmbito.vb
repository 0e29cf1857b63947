' Builds readable scope paths for the search form by joining descriptions read from the database
' with backslashes, from the organization down to narrower levels. Each function checks its
' identifiers against ModuloInizio.GUID_NULLO. A null organization yields the resource string
' Tutto_il_database. Otherwise the path starts with the organization description and gains one
' segment for each nested identifier that is not null. Lookups go through ModuliComuni_internal or
' FunzioniTabelle, using the form's NomeServer_internal and NomeDataBase_internal, plus
' ConnectionTimeOut_internal for the FunzioniTabelle calls.
Imports LanleRix.ImageControls
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliStampa
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports System.Windows.Forms.DataVisualization.Charting
Imports LanleRix.Forms
Imports System.Data.SqlClient

Partial Public Class FormRicercaElementi351
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the location path for a hardware object or workstation. Because the checks are
    ''' nested, a level is added only when every enclosing level is set. The first null level ends
    ''' the path, and any deeper identifiers are ignored. For example, with organization and area
    ''' set, site null and building set, the result is "Org\Area". Each lookup receives the whole
    ''' chain of ancestor identifiers.
    ''' </summary>
    Private Function RisolviStringaAmbitoOggettoHardwareOPostazione(
                                                                   ByVal SIDOrganizzazione As Guid,
                                                                   ByVal SIDArea As Guid,
                                                                   ByVal SIDSito As Guid,
                                                                   ByVal SIDBuilding As Guid,
                                                                   ByVal SIDPiano As Guid,
                                                                   ByVal SIDRoom As Guid,
                                                                   ByVal SIDPostazione As Guid) As String
        Dim ris As String
        ' A null organization short-circuits everything, so all other identifiers are ignored in
        ' that case.
        If SIDOrganizzazione = ModuloInizio.GUID_NULLO Then
            ris = My.Resources.Tutto_il_database
        Else
            ris = ModuliComuni_internal.LeggiDescrizioneOrganizzazione(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione)
            If SIDArea <> ModuloInizio.GUID_NULLO Then
                ris &= "\" & FunzioniTabelle.LeggiDescrizioneArea(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione, SIDArea)
                If SIDSito <> ModuloInizio.GUID_NULLO Then
                    ris &= "\" & FunzioniTabelle.LeggiDescrizioneSito(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione, SIDArea, SIDSito)
                    If SIDBuilding <> ModuloInizio.GUID_NULLO Then
                        ris &= "\" & FunzioniTabelle.LeggiDescrizioneBuilding(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding)
                        If SIDPiano <> ModuloInizio.GUID_NULLO Then
                            ris &= "\" & FunzioniTabelle.LeggiDescrizionePiano(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano)
                            If SIDRoom <> ModuloInizio.GUID_NULLO Then
                                ris &= "\" & FunzioniTabelle.LeggiDescrizioneRoom(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom)
                                If SIDPostazione <> ModuloInizio.GUID_NULLO Then
                                    ' Unlike the levels above it, the workstation description is
                                    ' read with only the organization and workstation identifiers
                                    ' and without a connection timeout.
                                    ris &= "\" & ModuliComuni_internal.LeggiDescrizionePostazione(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione, SIDPostazione)
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If

        ' The separator is always added before a segment, never after it, so the code never adds a
        ' trailing backslash itself.
        Return ris
    End Function

    ''' <summary>
    ''' Two-level version of the same pattern: the organization, optionally followed by the service
    ''' group description.
    ''' </summary>
    Private Function RisolviStringaAmbitoServizioEnterprise(
                                                                   ByVal SIDOrganizzazione As Guid,
                                                                   ByVal SIDGruppoDiServizi As Guid) As String
        Dim ris As String
        If SIDOrganizzazione = ModuloInizio.GUID_NULLO Then
            ris = My.Resources.Tutto_il_database
        Else
            ris = ModuliComuni_internal.LeggiDescrizioneOrganizzazione(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione)
            If SIDGruppoDiServizi <> ModuloInizio.GUID_NULLO Then
                ris &= "\" & ModuliComuni_internal.LeggiDescrizioneGruppoDiServizi302(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione, SIDGruppoDiServizi)
            End If
        End If

        Return ris
    End Function

    ''' <summary>
    ''' Two-level version for suppliers: the organization, then the supplier description only when
    ''' the supplier identifier is not null.
    ''' </summary>
    Private Function RisolviStringaAmbitoFornitore(
                                      ByVal SIDOrganizzazione As Guid,
                                      ByVal SIDFornitore As Guid) As String
        Dim ris As String
        If SIDOrganizzazione = ModuloInizio.GUID_NULLO Then
            ris = My.Resources.Tutto_il_database
        Else
            ris = ModuliComuni_internal.LeggiDescrizioneOrganizzazione(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione)
            If SIDFornitore <> ModuloInizio.GUID_NULLO Then
                ris &= "\" & ModuliComuni_internal.LeggiDescrizioneFornitore(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione, SIDFornitore)
            End If
        End If

        Return ris
    End Function
End Class
