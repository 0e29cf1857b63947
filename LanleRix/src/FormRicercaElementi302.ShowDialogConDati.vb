' Opens a modal search dialog scoped to the organisation, area, site, building, floor, room and
' workstation identifiers carried by a tree node's Tag, then returns the chosen search type and
' six SQL count and query strings to the caller. ShowDialogConDati first calls
' InizializzaFinestra, which stores the connection settings, builds the stored-procedure and
' common-module helpers and reads the application configuration. After the dialog closes, the
' form's return fields are copied into the ByRef parameters.
Imports System.Data.Odbc
Imports System.Globalization.CultureInfo

Imports LanleRix.ModuliComuni.ModuliComuni
Imports LanleRix.ModuliComuni.ModuloVisualizzaErrore
Imports LanleRix.StoredProcedures.DB
Imports LanleRix.StoredProcedures.SP
Imports LanleRix.StoredProcedures.DBTableAdapters
Imports LanleRix.ModuliComuni.ModuloInizio
Partial Public Class FormRicercaElementi302
    Inherits System.Windows.Forms.Form

    Private Sub InizializzaFinestra(ByVal NomeServer As String, ByVal NomeDatabase As String, _
            ByVal ConnectionTimeOut As Int16)

        ' The flag makes setup run once per form instance, so later calls keep the first server,
        ' database and timeout values.
        If SwFinestraInizializzata_internal = True Then Exit Sub

        SwFinestraInizializzata_internal = True

        NomeServer_internal = NomeServer
        NomeDataBase_internal = NomeDatabase
        ConnectionTimeOut_internal = ConnectionTimeOut


        ' Both helpers receive the same timeout, and the configuration read below depends on the
        ' helper built here.
        LogiXSP_internal = New LanleRix.StoredProcedures.SP(ConnectionTimeOut)
        ModuliComuni_internal = New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut)

        ConfigurazioneLanleRix_internal = LogiXSP_internal.LX002_DatabaseLeggiConfigurazioneApplicazioneVirtuale(NomeServer_internal, NomeDataBase_internal)
    End Sub

    Public Function ShowDialogConDati(ByRef NodoStruttura As TreeNode, ByVal ConnectionTimeOut As Int16, _
            ByRef StringaCountSQL As String, _
            ByRef StringaQuerySQL As String, _
            ByRef StringaCountChiamateFallBackApertePiùMie As String, _
            ByRef StringaQueryChiamateFallBackApertePiùMie As String, _
            ByRef StringaCountChiamateFallBackSoloMie As String, _
            ByRef StringaQueryChiamateFallBackSoloMie As String) As LanleRix.TipoRicerca
        ' Tag is an Object, so NomeServer, NomeDataBase and the SID members are resolved at run
        ' time and fail there if the Tag lacks them.
        InizializzaFinestra(NodoStruttura.Tag.NomeServer, NodoStruttura.Tag.NomeDataBase, ConnectionTimeOut)

        SIDOrganizzazioneAmbito_internal = NodoStruttura.Tag.SIDOrganizzazione
        SIDAreaAmbito_internal = NodoStruttura.Tag.SIDArea
        SIDSitoAmbito_internal = NodoStruttura.Tag.SIDSito
        SIDBuildingAmbito_internal = NodoStruttura.Tag.SIDBuilding
        SIDPianoAmbito_internal = NodoStruttura.Tag.SIDPiano
        SIDRoomAmbito_internal = NodoStruttura.Tag.SIDRoom
        SIDPostazioneAmbito_internal = NodoStruttura.Tag.SIDPostazione

        ' When the scope is already a single workstation, the workstations tab is disposed so it
        ' is not offered.
        If SIDPostazioneAmbito_internal <> GUID_NULLO Then
            TabPagePostazioni.Dispose()
        End If

        TextBoxAmbitoRicerca.Text = RisolviStringaAmbito(SIDOrganizzazioneAmbito_internal, SIDAreaAmbito_internal, _
                                                         SIDSitoAmbito_internal, SIDBuildingAmbito_internal, _
                                                         SIDPianoAmbito_internal, _
                                                         SIDRoomAmbito_internal, _
                                                         SIDPostazioneAmbito_internal)

        ShowDialog()
        ' An empty query string after the dialog closes is treated as a cancel and overrides
        ' whatever search type was set.
        If StringaQuerySQLRitorno = "" Then TipoQueryRicerca = TipoRicerca.PREMUTO_ANNULLA

        ' All six strings are copied even after a cancel, so callers should check the returned
        ' type first.
        StringaCountSQL = StringaCountSQLRitorno
        StringaQuerySQL = StringaQuerySQLRitorno
        StringaCountChiamateFallBackApertePiùMie = StringaCountChiamateFallBackApertePiùMieRitorno
        StringaQueryChiamateFallBackApertePiùMie = StringaQueryChiamateFallBackApertePiùMieRitorno
        StringaCountChiamateFallBackSoloMie = StringaCountChiamateFallBackSoloMieRitorno
        StringaQueryChiamateFallBackSoloMie = StringaQueryChiamateFallBackSoloMieRitorno
        Return TipoQueryRicerca
    End Function

End Class
