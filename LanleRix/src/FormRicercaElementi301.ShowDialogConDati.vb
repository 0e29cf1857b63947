' Shows the search window as a modal dialog limited to the scope of the tree node passed in, then
' returns the search type and passes back, through ByRef parameters, the SQL count and query
' strings set while the dialog was open. ShowDialogConDati first calls InizializzaFinestra for the
' connection settings and configuration, copies the node's scope identifiers into fields, and
' fills the scope text box. If the main query string is empty after closing, the search counts as
' cancelled.
Imports System.Data.SqlClient

Imports LanleRix.ModuliComuni.ModuloStringheSQL
Imports LanleRix.ModuliComuni.ModuloStringheGrezze
Imports LanleRix.ModuliComuni.ModuloControllo
Imports LanleRix.ModuliComuni.ModuloControlloRete
Imports LanleRix.StoredProcedures

Imports LanleRix.ModuloRicerca

Imports System.Runtime.InteropServices

Partial Public Class FormRicercaElementi301
    Inherits System.Windows.Forms.Form

#Region " Campi e proprietà "


#End Region

#Region " Metodi e funzioni private "

    Private Sub InizializzaFinestra(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short)

        ' The flag makes this block run only once per form instance, so a later call with another
        ' server or database keeps the first values.
        If Not (SwFinestraInizializzata_internal) Then
            SwFinestraInizializzata_internal = True

            NomeServer_internal = NomeServer
            NomeDataBase_internal = NomeDatabase
            ConnectionTimeOut_internal = ConnectionTimeOut

            LogiXSP_internal = New SP(ConnectionTimeOut)
            ModuliComuni_internal = New ModuliComuni.ModuliComuni(ConnectionTimeOut)
            ' This read uses the server and database fields set just above, so those assignments
            ' must come first.
            ConfigurazioneLanleRix_internal = LogiXSP_internal.LX002_DatabaseLeggiConfigurazioneApplicazioneVirtuale(NomeServer_internal, NomeDataBase_internal)

        End If


    End Sub

#End Region

#Region " Eventi e metodi pubblici "

    Public Function ShowDialogConDati(ByRef NodoStruttura As TreeNode, ByVal ConnectionTimeOut As Short, ByRef StringaCountSQL As String, ByRef StringaQuerySQL As String, ByRef StringaCountChiamateFallBackApertePiùMie As String, ByRef StringaQueryChiamateFallBackApertePiùMie As String, ByRef StringaCountChiamateFallBackSoloMie As String, ByRef StringaQueryChiamateFallBackSoloMie As String) As TipoRicerca

        ' Tag members are resolved at run time, so the node's Tag must expose these server,
        ' database and SID members.
        InizializzaFinestra(NodoStruttura.Tag.NomeServer, NodoStruttura.Tag.NomeDataBase, ConnectionTimeOut)

        SIDOrganizzazioneAmbito_internal = NodoStruttura.Tag.SIDOrganizzazione
        SIDAreaAmbito_internal = NodoStruttura.Tag.SIDArea
        SIDSitoAmbito_internal = NodoStruttura.Tag.SIDSito
        SIDBuildingAmbito_internal = NodoStruttura.Tag.SIDBuilding
        SIDPianoAmbito_internal = NodoStruttura.Tag.SIDPiano
        SIDRoomAmbito_internal = NodoStruttura.Tag.SIDRoom
        SIDPostazioneAmbito_internal = NodoStruttura.Tag.SIDPostazione

        ' SE IL PULSANTE DI RICERCA È STATO PREMUTO DA UNA POSTAZIONE, 
        ' CIOÈ IL NODO ATTUALMENTE SELEZIONATO È UNA POSTAZIONE, NASCONDI LE
        ' OPZIONI DI RICERCA LEGATE AGLI HARDWARE ASSOCIATI...
        If SIDPostazioneAmbito_internal <> ModuloInizio.GUID_NULLO Then
            ' Disposing the page removes it from its tab control, so its options cannot be chosen
            ' for a workstation scope.
            TabPagePostazioni.Dispose()
        End If


        TextBoxAmbitoRicerca.Text = RisolviStringaAmbito(SIDOrganizzazioneAmbito_internal, SIDAreaAmbito_internal, SIDSitoAmbito_internal, SIDBuildingAmbito_internal, SIDPianoAmbito_internal, SIDRoomAmbito_internal, SIDPostazioneAmbito_internal)

        Me.ShowDialog()
        ' The dialog's return fields are read only after it closes. An empty main query overrides
        ' any search type already set, while the fallback strings are still copied unchanged.
        If StringaQuerySQLRitorno = "" Then TipoQueryRicerca = TipoRicerca.PREMUTO_ANNULLA

        StringaCountSQL = StringaCountSQLRitorno
        StringaQuerySQL = StringaQuerySQLRitorno

        StringaCountChiamateFallBackApertePiùMie = StringaCountChiamateFallBackApertePiùMieRitorno
        StringaQueryChiamateFallBackApertePiùMie = StringaQueryChiamateFallBackApertePiùMieRitorno
        StringaCountChiamateFallBackSoloMie = StringaCountChiamateFallBackSoloMieRitorno
        StringaQueryChiamateFallBackSoloMie = StringaQueryChiamateFallBackSoloMieRitorno

        Return TipoQueryRicerca

    End Function

#End Region

End Class
