' Works out how many printed pages one page of a print module needs in the preview. It reads the
' elements placed on that page from ModuliStampaPagineElementi, and asks each list-table element
' how many pages its rows will fill. For each such element it loads the record the module prints
' through a RecuperaDatiInizialiModuloDiTipo... call, then builds the matching OggettoGrafico
' subclass. It also builds a list object carrying server, database, timeout, organization and a
' record key, and passes that object to NumeroPagineRichieste. The largest count wins, while other
' codes or a missing key only ensure at least one page; the form's connection, module,
' organization, module type and database version fields must be set before the call.
Imports LanleRix.CreazioneCodiciABarre
Imports LanleRix.Configurazioni.Configurazioni
Imports LanleRix.ModuliComuni.FunzioniLanleRix
Imports LanleRix.ModuliComuni.FunzioniDB
Imports LanleRix.ModuliComuni.FunzioniDate
Imports LanleRix.ModuliComuni.FunzioniSQLServer
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni.GestioneFileSuDBErrori
Imports LanleRix.IconeLanleRix.Icone
Imports LanleRix.IconeHardware.Icone
Imports LanleRix.ImageControls.ImageControls


Partial Public Class FormAnteprimaDiStampa
    Inherits System.Windows.Forms.Form

#Region " Proprietà "

#End Region

#Region " Funzioni "

    ''' <summary>
    ''' Returns the page count for page SIDPagina of the module in SIDModuloStampa_internal.
    ''' Example: rows with codes 10, 58 and 43 in that order, where 58 reports 3 pages and the
    ''' ticket behind 43 has number 0, give 1 after code 10, 3 after code 58, and stay 3 after code
    ''' 43. The result is 1 when opening or querying fails or the page has no elements. It is 0 only
    ''' if every row has a listed code with its key present and each count is 0 or less.
    ''' </summary>
    Public Function CaricaControlliEContaPagineDaStampare(ByVal SIDPagina As Guid) As Int32

        Dim CS As SqlConnection
        Dim CMD As SqlCommand
        ' RDR is assigned only when ExecuteReader succeeds, and it is read only behind the same
        ' flag test, so it is never used unassigned.
        Dim RDR As SqlDataReader

        ' ErroreSuIstruzioneSQL starts False and is set by either failed step; it gates every
        ' later step that needs the open connection or the reader.
        Dim ErroreSuIstruzioneSQL As Boolean
        Dim SqlString As String

        Dim i As Int32
        Dim NumeroPagineDelControllo As Int32
        Dim NumeroMaxPagine As Int32

        Dim CodiceOggetto As Int16
        Dim ElencoIdentificativi As Byte

        ' OG is typed as the common base OggettoGrafico so each branch can assign a different
        ' table class and make the same calls on it. EO is Object, so its property assignments are
        ' bound at run time, and a property the created class lacks fails only when that branch
        ' runs.
        Dim OG As OggettoGrafico
        Dim EO As Object

        ' Starting at 0 lets the fallbacks below tell that no element has produced a count yet, so
        ' any later positive count replaces a fallback of 1.
        NumeroMaxPagine = 0

        ' Only StringaConnessione of SP is used here; the timeout given to it is the same value
        ' later copied into every list object.
        Dim ObjSP As New SP(ConnectionTimeOut_internal)

        CS = New SqlConnection( _
            ObjSP.StringaConnessione(NomeServer_internal, NomeDatabase_internal))

        ' A failed Open is not rethrown: the flag makes the method skip the query and return 1, so
        ' the preview still shows one page.
        Try
            CS.Open()
        Catch ex As Exception
            ErroreSuIstruzioneSQL = True
            Dim Et As String
            Et = ex.Message
        End Try

        If Not ErroreSuIstruzioneSQL Then

            ' Selects the element code and RigheElemento of every element on this page of this
            ' module. There is no ORDER BY, which does not change the result because only the
            ' maximum of the counts is kept.
            SqlString = "select CodiceElemento, RigheElemento"
            SqlString = SqlString & " from ModuliStampaPagineElementi"
            SqlString = SqlString & " where SIDModuloStampa = @SIDModuloStampa"
            SqlString = SqlString & "   and SIDPagina = @SIDPagina"

            CMD = New SqlCommand(SqlString, CS)
            ' Both keys go in as parameters; AddWithValue infers the SQL type from the Guid values
            ' passed.
            CMD.Parameters.AddWithValue("@SIDModuloStampa", SIDModuloStampa_internal)
            CMD.Parameters.AddWithValue("@SIDPagina", SIDPagina)

            ' A query failure is handled like a failed open and leads to a result of 1, with the
            ' connection closed after the inner If.
            Try
                RDR = CMD.ExecuteReader()
            Catch ex As Exception
                ErroreSuIstruzioneSQL = True
                Dim Et As String
                Et = ex.Message
            End Try

            If Not ErroreSuIstruzioneSQL Then

                With RDR
                    ' The Finally closes the reader and the connection even when an exception from
                    ' GetInt16, GetByte or one of the calls below escapes the loop. That exception
                    ' is not caught here and reaches the caller.
                    Try
                    If .HasRows Then

                        ' Each row is handled on its own; the only state carried from row to row
                        ' is NumeroMaxPagine plus the form fields the RecuperaDati calls refresh.
                        While .Read()

                            ' GetInt16 and GetByte require the columns to be smallint and tinyint;
                            ' another column type or a NULL value makes them throw.
                            CodiceOggetto = .GetInt16(0)
                            ' The Byte type limits this value to 0 through 255; it is set on the
                            ' table object before NumeroPagineRichieste is called.
                            ElencoIdentificativi = .GetByte(1)

                            ' Each listed code pairs a table class with the kind of record whose
                            ' key feeds the list object. Codes sharing a record kind call the same
                            ' RecuperaDatiIniziali method and test the same key field.
                            Select Case CodiceOggetto

                                Case 43 ' OggettoTabellaTicketServiziAccessori

                                    ' Called for every row with this code and before the key test,
                                    ' so the ST_ fields tested next hold whatever this call has
                                    ' just loaded.
                                    RecuperaDatiInizialiModuloDiTipoChiamata()

                                    ' The ticket is identified by type, year and number together.
                                    ' If any of them is still GUID_NULLO or 0, the element cannot
                                    ' be measured and only the fallback of 1 applies.
                                    If ST_SIDTipoChiamata_internal <> GUID_NULLO _
                                    And ST_AnnoRiferimento_internal <> 0 _
                                    And ST_NumeroChiamata_internal <> 0 Then

                                        OG = New OggettoTabellaTicketServiziAccessori

                                        ' Every branch keeps the same order: InizializzaOggetto,
                                        ' then RigheElemento, then the list object, then
                                        ' NumeroPagineRichieste; the table object is created fresh
                                        ' for each row and not kept.
                                        OG.InizializzaOggetto(VersioneDatabase_internal, TipoModulo_internal, "")

                                        OG.RigheElemento = ElencoIdentificativi

                                        ' The list object carries the form's connection settings
                                        ' and organization plus the three parts of the ticket key.
                                        EO = New OggettoElencoServiziAccessori
                                        EO.NomeServer = NomeServer_internal
                                        EO.NomeDataBase = NomeDatabase_internal
                                        EO.ConnectionTimeOut = ConnectionTimeOut_internal
                                        EO.SIDOrganizzazione = SIDOrganizzazione_internal
                                        EO.SIDTipoChiamata = ST_SIDTipoChiamata_internal
                                        EO.AnnoRiferimento = ST_AnnoRiferimento_internal
                                        EO.NumeroChiamata = ST_NumeroChiamata_internal

                                        ' Only a larger count replaces the current maximum, so the
                                        ' result is the page count of the longest table on the
                                        ' page, not a sum of all tables.
                                        NumeroPagineDelControllo = OG.NumeroPagineRichieste(EO)

                                        If NumeroPagineDelControllo > NumeroMaxPagine Then
                                            NumeroMaxPagine = NumeroPagineDelControllo
                                        End If

                                    Else

                                        ' Raises the result to 1 only while nothing has produced a
                                        ' count, so a missing ticket never lowers a larger count
                                        ' already found.
                                        If NumeroMaxPagine = 0 Then
                                            NumeroMaxPagine = 1
                                        End If

                                    End If

                                ' Codes 58 and 88 build different table classes but the same
                                ' software-component list keyed by the hardware SID; 59 and 89 do
                                ' the same with the hardware-component list.
                                Case 58 ' OggettoTabellaOggettoHardwareComponentiSoftware

                                    ' Reloads the hardware data for each such row; a GUID_NULLO
                                    ' hardware key leaves the element unmeasured, and it only
                                    ' ensures at least one page.
                                    RecuperaDatiInizialiModuloDiTipoOggettoHardware()

                                    If HO_SIDHardware_internal <> GUID_NULLO Then

                                        OG = New OggettoTabellaOggettoHardwareComponentiSoftware

                                        OG.InizializzaOggetto(VersioneDatabase_internal, TipoModulo_internal, "")

                                        OG.RigheElemento = ElencoIdentificativi

                                        EO = New OggettoElencoComponentiSoftware
                                        EO.NomeServer = NomeServer_internal
                                        EO.NomeDataBase = NomeDatabase_internal
                                        EO.ConnectionTimeOut = ConnectionTimeOut_internal
                                        EO.SIDOrganizzazione = SIDOrganizzazione_internal
                                        EO.SIDHardware = HO_SIDHardware_internal

                                        NumeroPagineDelControllo = OG.NumeroPagineRichieste(EO)

                                        If NumeroPagineDelControllo > NumeroMaxPagine Then
                                            NumeroMaxPagine = NumeroPagineDelControllo
                                        End If

                                    Else

                                        If NumeroMaxPagine = 0 Then
                                            NumeroMaxPagine = 1
                                        End If

                                    End If

                                ' Same flow as code 58, differing only in the table class built.
                                Case 88 ' OggettoTabellaOggettoHardwareComponentiSoftwareDueColonne

                                    RecuperaDatiInizialiModuloDiTipoOggettoHardware()

                                    If HO_SIDHardware_internal <> GUID_NULLO Then

                                        OG = New OggettoTabellaOggettoHardwareComponentiSoftwareDueColonne

                                        OG.InizializzaOggetto(VersioneDatabase_internal, TipoModulo_internal, "")

                                        OG.RigheElemento = ElencoIdentificativi

                                        EO = New OggettoElencoComponentiSoftware
                                        EO.NomeServer = NomeServer_internal
                                        EO.NomeDataBase = NomeDatabase_internal
                                        EO.ConnectionTimeOut = ConnectionTimeOut_internal
                                        EO.SIDOrganizzazione = SIDOrganizzazione_internal
                                        EO.SIDHardware = HO_SIDHardware_internal

                                        NumeroPagineDelControllo = OG.NumeroPagineRichieste(EO)

                                        If NumeroPagineDelControllo > NumeroMaxPagine Then
                                            NumeroMaxPagine = NumeroPagineDelControllo
                                        End If

                                    Else

                                        If NumeroMaxPagine = 0 Then
                                            NumeroMaxPagine = 1
                                        End If

                                    End If

                                ' Same key and test as code 58, but the list object is the
                                ' hardware-component list.
                                Case 59 ' OggettoTabellaOggettoHardwareComponentiHardware

                                    RecuperaDatiInizialiModuloDiTipoOggettoHardware()

                                    If HO_SIDHardware_internal <> GUID_NULLO Then

                                        OG = New OggettoTabellaOggettoHardwareComponentiHardware

                                        OG.InizializzaOggetto(VersioneDatabase_internal, TipoModulo_internal, "")

                                        OG.RigheElemento = ElencoIdentificativi

                                        EO = New OggettoElencoComponentiHardware
                                        EO.NomeServer = NomeServer_internal
                                        EO.NomeDataBase = NomeDatabase_internal
                                        EO.ConnectionTimeOut = ConnectionTimeOut_internal
                                        EO.SIDOrganizzazione = SIDOrganizzazione_internal
                                        EO.SIDHardware = HO_SIDHardware_internal

                                        NumeroPagineDelControllo = OG.NumeroPagineRichieste(EO)

                                        If NumeroPagineDelControllo > NumeroMaxPagine Then
                                            NumeroMaxPagine = NumeroPagineDelControllo
                                        End If

                                    Else

                                        If NumeroMaxPagine = 0 Then
                                            NumeroMaxPagine = 1
                                        End If

                                    End If

                                ' Same flow as code 59, differing only in the table class built.
                                Case 89 ' OggettoTabellaOggettoHardwareComponentiHardwareDueColonne

                                    RecuperaDatiInizialiModuloDiTipoOggettoHardware()

                                    If HO_SIDHardware_internal <> GUID_NULLO Then

                                        OG = New OggettoTabellaOggettoHardwareComponentiHardwareDueColonne

                                        OG.InizializzaOggetto(VersioneDatabase_internal, TipoModulo_internal, "")

                                        OG.RigheElemento = ElencoIdentificativi

                                        EO = New OggettoElencoComponentiHardware
                                        EO.NomeServer = NomeServer_internal
                                        EO.NomeDataBase = NomeDatabase_internal
                                        EO.ConnectionTimeOut = ConnectionTimeOut_internal
                                        EO.SIDOrganizzazione = SIDOrganizzazione_internal
                                        EO.SIDHardware = HO_SIDHardware_internal

                                        NumeroPagineDelControllo = OG.NumeroPagineRichieste(EO)

                                        If NumeroPagineDelControllo > NumeroMaxPagine Then
                                            NumeroMaxPagine = NumeroPagineDelControllo
                                        End If

                                    Else

                                        If NumeroMaxPagine = 0 Then
                                            NumeroMaxPagine = 1
                                        End If

                                    End If

                                ' Code 200 passes the workstation key loaded by
                                ' RecuperaDatiInizialiModuloDiTipoPostazione straight to the
                                ' workstation-object list.
                                Case 200 ' OggettoTabellaPostazioneListaOggetti

                                    RecuperaDatiInizialiModuloDiTipoPostazione()

                                    If WS_SIDPostazione_internal <> GUID_NULLO Then

                                        OG = New OggettoTabellaPostazioneListaOggetti

                                        OG.InizializzaOggetto(VersioneDatabase_internal, TipoModulo_internal, "")

                                        OG.RigheElemento = ElencoIdentificativi

                                        EO = New OggettoElencoOggettiInPostazione
                                        EO.NomeServer = NomeServer_internal
                                        EO.NomeDataBase = NomeDatabase_internal
                                        EO.ConnectionTimeOut = ConnectionTimeOut_internal
                                        EO.SIDOrganizzazione = SIDOrganizzazione_internal
                                        EO.SIDPostazione = WS_SIDPostazione_internal

                                        NumeroPagineDelControllo = OG.NumeroPagineRichieste(EO)

                                        If NumeroPagineDelControllo > NumeroMaxPagine Then
                                            NumeroMaxPagine = NumeroPagineDelControllo
                                        End If

                                    Else

                                        If NumeroMaxPagine = 0 Then
                                            NumeroMaxPagine = 1
                                        End If

                                    End If

                                ' The GUID_NULLO test here covers the enterprise service key; the
                                ' list itself is keyed by a workstation derived from it below.
                                Case 201 ' OggettoTabellaServizioEnterpriseProprietarioListaOggetti

                                    RecuperaDatiInizialiModuloDiTipoServizioEnterprise()

                                    If ES_SIDServizioEnterprise_internal <> GUID_NULLO Then

                                        OG = New OggettoTabellaServizioEnterpriseProprietarioListaOggetti

                                        OG.InizializzaOggetto(VersioneDatabase_internal, TipoModulo_internal, "")

                                        OG.RigheElemento = ElencoIdentificativi

                                        EO = New OggettoElencoOggettiInPostazione
                                        EO.NomeServer = NomeServer_internal
                                        EO.NomeDataBase = NomeDatabase_internal
                                        EO.ConnectionTimeOut = ConnectionTimeOut_internal
                                        EO.SIDOrganizzazione = SIDOrganizzazione_internal


                                        ' SIDPostazione receives the value
                                        ' LeggiPostazioneProprietarioServizioEnterprise returns
                                        ' for the service, not the service key itself, so the list
                                        ' counts objects of that workstation.
                                        EO.SIDPostazione = _
                                        LeggiPostazioneProprietarioServizioEnterprise(NomeServer_internal, NomeDatabase_internal, _
                                                                                ConnectionTimeOut_internal, VersioneDatabase_internal, _
                                                                                SIDOrganizzazione_internal, ES_SIDServizioEnterprise_internal)


                                        NumeroPagineDelControllo = OG.NumeroPagineRichieste(EO)

                                        If NumeroPagineDelControllo > NumeroMaxPagine Then
                                            NumeroMaxPagine = NumeroPagineDelControllo
                                        End If

                                    Else

                                        If NumeroMaxPagine = 0 Then
                                            NumeroMaxPagine = 1
                                        End If

                                    End If

                                ' Tested on the hardware key, but the list is the same
                                ' workstation-object list used by codes 200 and 201.
                                Case 202 ' OggettoTabellaOggettoHardwareProprietarioListaOggetti

                                    RecuperaDatiInizialiModuloDiTipoOggettoHardware()

                                    If HO_SIDHardware_internal <> GUID_NULLO Then

                                        OG = New OggettoTabellaOggettoHardwareProprietarioListaOggetti

                                        OG.InizializzaOggetto(VersioneDatabase_internal, TipoModulo_internal, "")

                                        OG.RigheElemento = ElencoIdentificativi

                                        EO = New OggettoElencoOggettiInPostazione
                                        EO.NomeServer = NomeServer_internal
                                        EO.NomeDataBase = NomeDatabase_internal
                                        EO.ConnectionTimeOut = ConnectionTimeOut_internal
                                        EO.SIDOrganizzazione = SIDOrganizzazione_internal


                                        ' The workstation passed on is the one
                                        ' LeggiPostazioneProprietarioOggettoHardware returns for
                                        ' the hardware key.
                                        EO.SIDPostazione = _
                                        LeggiPostazioneProprietarioOggettoHardware(NomeServer_internal, NomeDatabase_internal, _
                                                                                ConnectionTimeOut_internal, VersioneDatabase_internal, _
                                                                                SIDOrganizzazione_internal, HO_SIDHardware_internal)


                                        NumeroPagineDelControllo = OG.NumeroPagineRichieste(EO)

                                        If NumeroPagineDelControllo > NumeroMaxPagine Then
                                            NumeroMaxPagine = NumeroPagineDelControllo
                                        End If

                                    Else

                                        If NumeroMaxPagine = 0 Then
                                            NumeroMaxPagine = 1
                                        End If

                                    End If

                                ' Loads and tests the full ticket key exactly as code 43 does, but
                                ' counts workstation objects instead of accessory services.
                                Case 226 ' OggettoTabellaTicketContattoPostazioneListaOggetti

                                    RecuperaDatiInizialiModuloDiTipoChiamata()

                                    If ST_SIDTipoChiamata_internal <> GUID_NULLO _
                                    And ST_AnnoRiferimento_internal <> 0 _
                                    And ST_NumeroChiamata_internal <> 0 Then

                                        OG = New OggettoTabellaTicketContattoPostazioneListaOggetti

                                        OG.InizializzaOggetto(VersioneDatabase_internal, TipoModulo_internal, "")

                                        OG.RigheElemento = ElencoIdentificativi

                                        EO = New OggettoElencoOggettiInPostazione
                                        EO.NomeServer = NomeServer_internal
                                        EO.NomeDataBase = NomeDatabase_internal
                                        EO.ConnectionTimeOut = ConnectionTimeOut_internal
                                        EO.SIDOrganizzazione = SIDOrganizzazione_internal


                                        ' The workstation comes from
                                        ' LeggiPostazioneContattoChiamata, which receives all
                                        ' three parts of the ticket key plus organization and
                                        ' database version.
                                        EO.SIDPostazione = _
                                        LeggiPostazioneContattoChiamata(NomeServer_internal, NomeDatabase_internal, _
                                                                        ConnectionTimeOut_internal, VersioneDatabase_internal, _
                                                                        SIDOrganizzazione_internal, ST_SIDTipoChiamata_internal, _
                                                                        ST_AnnoRiferimento_internal, ST_NumeroChiamata_internal)


                                        NumeroPagineDelControllo = OG.NumeroPagineRichieste(EO)

                                        If NumeroPagineDelControllo > NumeroMaxPagine Then
                                            NumeroMaxPagine = NumeroPagineDelControllo
                                        End If

                                    Else

                                        If NumeroMaxPagine = 0 Then
                                            NumeroMaxPagine = 1
                                        End If

                                    End If

                                ' Tested on the workstation key, but the list is keyed by the
                                ' workstation LeggiPostazioneManagerPostazione returns for it, not
                                ' by the key itself.
                                Case 287  'OggettoTabellaPostazioneManagerListaOggetti

                                    RecuperaDatiInizialiModuloDiTipoPostazione()

                                    If WS_SIDPostazione_internal <> GUID_NULLO Then

                                        OG = New OggettoTabellaPostazioneManagerListaOggetti

                                        OG.InizializzaOggetto(VersioneDatabase_internal, TipoModulo_internal, "")

                                        OG.RigheElemento = ElencoIdentificativi

                                        EO = New OggettoElencoOggettiInPostazione
                                        EO.NomeServer = NomeServer_internal
                                        EO.NomeDataBase = NomeDatabase_internal
                                        EO.ConnectionTimeOut = ConnectionTimeOut_internal
                                        EO.SIDOrganizzazione = SIDOrganizzazione_internal

                                        EO.SIDPostazione = _
                                        LeggiPostazioneManagerPostazione( _
                                                                        NomeServer_internal, NomeDatabase_internal, _
                                                                        ConnectionTimeOut_internal, VersioneDatabase_internal, _
                                                                        SIDOrganizzazione_internal, WS_SIDPostazione_internal)

                                        NumeroPagineDelControllo = OG.NumeroPagineRichieste(EO)

                                        If NumeroPagineDelControllo > NumeroMaxPagine Then
                                            NumeroMaxPagine = NumeroPagineDelControllo
                                        End If

                                    Else

                                        If NumeroMaxPagine = 0 Then
                                            NumeroMaxPagine = 1
                                        End If

                                    End If

                                ' Any code not listed above is not measured; it only guarantees at
                                ' least one page and never lowers a count already found.
                                Case Else

                                    If NumeroMaxPagine = 0 Then
                                        NumeroMaxPagine = 1
                                    End If

                            End Select

                        End While

                    Else

                        ' A page with no elements still counts as one page.
                        NumeroMaxPagine = 1

                    End If
                    Finally
                    ' Closes the reader before its connection; this runs on normal exit and when
                    ' an exception leaves the loop.
                    .Close()
                    CS.Close()
                    End Try
                End With
            Else

                ' Reached when ExecuteReader failed; the connection is still open here and is
                ' closed by the call after this If.
                NumeroMaxPagine = 1

            End If

            ' An exception thrown inside the read loop leaves this method before reaching this
            ' line; the Finally above has closed the connection then.
            CS.Close()

        Else

            ' Reached when the connection could not be opened; no query ran, so one page is
            ' assumed.
            NumeroMaxPagine = 1

        End If

        ' The value is the largest count from any measured table, 1 from a fallback, or 0 in the
        ' single case described above the method.
        Return NumeroMaxPagine

    End Function

#End Region

End Class
