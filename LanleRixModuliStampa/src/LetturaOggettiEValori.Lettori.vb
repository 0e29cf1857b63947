''' <summary>
''' The readers the print preview calls and the other pieces of this module lack. They follow
''' the rules of their neighbours: the values are parameters of the query, a failed connection or
''' query gives the exception text as description, a missing row gives the GUID as description,
''' and dates that cannot be read are DATA_DUMMY.
''' </summary>
Partial Module LetturaOggettiEValori

    ''' <summary>
    ''' Runs SQLString with the given name/value pairs and returns the columns of its first row,
    ''' or Nothing when there is no row or the connection or query fails; in that last case
    ''' MessaggioErrore holds the exception text.
    ''' </summary>
    Private Function LeggiPrimaRiga(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short,
                                    ByVal SQLString As String, ByRef MessaggioErrore As String,
                                    ByVal ParamArray Parametri() As Object) As Object()
        ' Stays Nothing unless a row is read, so a query that returns no rows comes back as
        ' Nothing with MessaggioErrore also Nothing, and callers can tell a missing row from a
        ' failure.
        Dim Riga() As Object = Nothing
        ' Cleared first so that a value left by the caller cannot be taken for an error when the
        ' query simply finds no row.
        MessaggioErrore = Nothing
        Dim SPConnessione As New SP(ConnectionTimeOut)
        Try
            ' The Using blocks close the reader, the command and the connection before the
            ' function returns, on success and on exception alike.
            Using Connessione As New SqlClient.SqlConnection(SPConnessione.StringaConnessione(NomeServer, NomeDataBase))
                Connessione.Open()
                Using Comando As New SqlClient.SqlCommand(SQLString, Connessione)
                    ' Parametri holds name/value pairs read two at a time: with four elements i
                    ' takes 0 and 2; with an odd count such as five the last element has no
                    ' partner and is skipped; with none the loop does not run.
                    For i As Integer = 0 To Parametri.Length - 2 Step 2
                        ' AddWithValue takes the SQL type from the .NET type of the value, so a
                        ' Guid goes as uniqueidentifier, a Short as smallint and an Integer as
                        ' int.
                        Comando.Parameters.AddWithValue(CStr(Parametri(i)), Parametri(i + 1))
                    Next
                    ' Only the first row is read; any further rows the query returns are ignored.
                    Using Lettore As SqlClient.SqlDataReader = Comando.ExecuteReader()
                        If Lettore.Read() Then
                            ' Sized from FieldCount so GetValues copies every column of the row,
                            ' in the order of the select list, including DBNull values.
                            Riga = New Object(Lettore.FieldCount - 1) {}
                            Lettore.GetValues(Riga)
                        End If
                    End Using
                End Using
            End Using
        Catch ex As Exception
            ' The exception text becomes the error message, which the callers show in place of the
            ' description they could not read.
            MessaggioErrore = ex.Message
            ' Reset because an exception thrown after the array was created, for example by
            ' GetValues, would otherwise return a half-filled row as if it had been read.
            Riga = Nothing
        End Try
        Return Riga
    End Function

#Region "Contratti di Assistenza"

    ''' <summary>
    ''' Contract reader for databases from 3.0.0 to 3.0.3: as LeggiDescrizioneContratto250, plus the
    ''' notes of the contract.
    ''' </summary>
    Sub LeggiDescrizioneContratto300(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short,
                                     ByVal SIDOrganizzazione As Guid, ByVal SIDContratto As Guid,
                                     ByRef DescrizioneContratto As String, ByRef DescrizioneTipoContratto As String,
                                     ByRef DataScadenzaContratto As Date, ByRef NumeroTicketMax As Integer,
                                     ByRef NumeroTicketUsati As Integer, ByRef NoteContratto As String)
        ' Filled by LeggiPrimaRiga only when the connection or the query fails.
        Dim Errore As String = Nothing
        ' The column order is the contract that AssegnaContratto reads by index 0 to 5, so a
        ' change here must be mirrored there.
        Dim Riga() As Object = LeggiPrimaRiga(NomeServer, NomeDataBase, ConnectionTimeOut,
            "Select DescrizioneContratto, TipoContratto, DataScadenzaContratto, NumeroTicketMax, NumeroTicketUsati, NoteContratto" &
            " from Contratti where SIDOrganizzazione = @SIDOrganizzazione and SIDContratto = @SIDContratto",
            Errore, "@SIDOrganizzazione", SIDOrganizzazione, "@SIDContratto", SIDContratto)
        ' Both contract readers share this step, so the fallbacks on error or missing row are the
        ' same for every database version.
        AssegnaContratto(Riga, Errore, SIDContratto, DescrizioneContratto, DescrizioneTipoContratto, DataScadenzaContratto, NumeroTicketMax, NumeroTicketUsati, NoteContratto)
    End Sub

    ''' <summary>
    ''' Contract reader from 3.5.0 on, where contracts belong to a support supplier.
    ''' </summary>
    Sub LeggiDescrizioneContratto350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short,
                                     ByVal SIDOrganizzazione As Guid, ByVal SIDFornitoreSupporto As Guid, ByVal SIDContratto As Guid,
                                     ByRef DescrizioneContratto As String, ByRef DescrizioneTipoContratto As String,
                                     ByRef DataScadenzaContratto As Date, ByRef NumeroTicketMax As Integer,
                                     ByRef NumeroTicketUsati As Integer, ByRef NoteContratto As String)
        Dim Errore As String = Nothing
        ' Same columns as LeggiDescrizioneContratto300, with the supplier added to the filter, so
        ' AssegnaContratto reads the row unchanged.
        Dim Riga() As Object = LeggiPrimaRiga(NomeServer, NomeDataBase, ConnectionTimeOut,
            "Select DescrizioneContratto, TipoContratto, DataScadenzaContratto, NumeroTicketMax, NumeroTicketUsati, NoteContratto" &
            " from Contratti where SIDOrganizzazione = @SIDOrganizzazione and SIDFornitore = @SIDFornitore and SIDContratto = @SIDContratto",
            Errore, "@SIDOrganizzazione", SIDOrganizzazione, "@SIDFornitore", SIDFornitoreSupporto, "@SIDContratto", SIDContratto)
        ' The supplier only narrows the query; the assignment of the outputs is the same as for
        ' the older databases.
        AssegnaContratto(Riga, Errore, SIDContratto, DescrizioneContratto, DescrizioneTipoContratto, DataScadenzaContratto, NumeroTicketMax, NumeroTicketUsati, NoteContratto)
    End Sub

    ''' <summary>
    ''' Turns the row, or its absence, into the ByRef outputs of the two contract readers; Errore
    ''' decides between the failure text and the missing-row defaults.
    ''' </summary>
    Private Sub AssegnaContratto(ByVal Riga() As Object, ByVal Errore As String, ByVal SIDContratto As Guid,
                                 ByRef DescrizioneContratto As String, ByRef DescrizioneTipoContratto As String,
                                 ByRef DataScadenzaContratto As Date, ByRef NumeroTicketMax As Integer,
                                 ByRef NumeroTicketUsati As Integer, ByRef NoteContratto As String)
        ' Riga is Nothing both on failure and on a missing contract; If(Errore, x) yields Errore
        ' when it has text and x when it is Nothing.
        If Riga Is Nothing Then
            ' An error gives its text, a missing contract its GUID and the "without expiry" kind.
            DescrizioneContratto = If(Errore, SIDContratto.ToString)
            DescrizioneTipoContratto = If(Errore, My.Resources.Contratto_senza_scadenza)
            ' On a missing contract the notes are empty rather than the GUID, unlike the
            ' description.
            NoteContratto = If(Errore, "")
            ' The date and both counters carry no error text, so they get the same neutral values
            ' on failure and on a missing row.
            DataScadenzaContratto = DATA_DUMMY
            NumeroTicketMax = 0
            NumeroTicketUsati = 0
            Exit Sub
        End If
        ' Trim strips leading and trailing spaces from the stored text before it reaches the
        ' print.
        DescrizioneContratto = Trim(CStr(Riga(0)))
        ' The stored kind is converted to a byte and then to the enumeration; a value that matches
        ' none of the three cases leaves DescrizioneTipoContratto as the caller passed it.
        Select Case CType(CByte(Riga(1)), TipoContrattoAssistenza)
            Case TipoContrattoAssistenza.SENZA_SCADENZA
                DescrizioneTipoContratto = My.Resources.Contratto_senza_scadenza
            Case TipoContrattoAssistenza.A_SCADENZA
                DescrizioneTipoContratto = My.Resources.Contratto_a_scadenza
            Case TipoContrattoAssistenza.A_CONSUMO
                DescrizioneTipoContratto = My.Resources.Contratto_a_consumo
        End Select
        ' Indexes 2 to 4 follow the select list: expiry date, maximum and used counters.
        DataScadenzaContratto = CDate(Riga(2))
        NumeroTicketMax = CInt(Riga(3))
        NumeroTicketUsati = CInt(Riga(4))
        ' Notes may be NULL in the table, and then become an empty string instead of being
        ' converted.
        NoteContratto = If(IsDBNull(Riga(5)), "", Trim(CStr(Riga(5))))
    End Sub

    ''' <summary>
    ''' Description, response, start-of-processing and fix minutes of a contract priority. Before
    ''' 3.5.0 priorities belong to the contract alone and have no start-of-processing limit (0).
    ''' </summary>
    Sub LeggiDescrizioneTipoPriorità(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short,
                                     ByVal VersioneDatabase As Version, ByVal SIDOrganizzazione As Guid,
                                     ByVal SIDFornitoreSupporto As Guid, ByVal SIDContratto As Guid, ByVal SIDPriorità As Guid,
                                     ByRef DescrizionePriorità As String, ByRef MinutiResponse As Integer,
                                     ByRef MinutiInizioLavorazione As Integer, ByRef MinutiFix As Integer)
        ' Set only when LeggiPrimaRiga fails, so the fallback below tells an error from a missing
        ' priority.
        Dim Errore As String = Nothing
        Dim Riga() As Object
        ' System.Version compares component by component, and a missing build counts lower than 0,
        ' so a two-part 3.5 also takes this older branch.
        If VersioneDatabase < New Version(3, 5, 0) Then
            ' The constant 0 in the third column keeps both queries four columns wide, so the
            ' reads below use the same indexes in both branches and the start-of-processing limit
            ' is 0 on old databases.
            Riga = LeggiPrimaRiga(NomeServer, NomeDataBase, ConnectionTimeOut,
                "Select DescrizionePriorità, MinutiResponse, 0, MinutiFix from ContrattiTipiPriorità" &
                " where SIDOrganizzazione = @SIDOrganizzazione and SIDContratto = @SIDContratto and SIDPriorità = @SIDPriorita",
                Errore, "@SIDOrganizzazione", SIDOrganizzazione, "@SIDContratto", SIDContratto, "@SIDPriorita", SIDPriorità)
        Else
            ' From 3.5.0 the priority is also keyed by supplier and carries its own
            ' start-of-processing minutes.
            Riga = LeggiPrimaRiga(NomeServer, NomeDataBase, ConnectionTimeOut,
                "Select DescrizionePriorità, MinutiResponse, MinutiStartProcessing, MinutiFix from ContrattiTipiPriorità" &
                " where SIDOrganizzazione = @SIDOrganizzazione and SIDFornitore = @SIDFornitore and SIDContratto = @SIDContratto and SIDPriorità = @SIDPriorita",
                Errore, "@SIDOrganizzazione", SIDOrganizzazione, "@SIDFornitore", SIDFornitoreSupporto, "@SIDContratto", SIDContratto, "@SIDPriorita", SIDPriorità)
        End If
        ' On failure the description holds the exception text, on a missing priority its GUID;
        ' every minute count falls back to 0.
        If Riga Is Nothing Then
            DescrizionePriorità = If(Errore, SIDPriorità.ToString)
            MinutiResponse = 0
            MinutiInizioLavorazione = 0
            MinutiFix = 0
        Else
            DescrizionePriorità = Trim(CStr(Riga(0)))
            ' Indexes follow the select list: response, start of processing, fix.
            MinutiResponse = CInt(Riga(1))
            MinutiInizioLavorazione = CInt(Riga(2))
            MinutiFix = CInt(Riga(3))
        End If
    End Sub

    ''' <summary>
    ''' Description of a contract coverage. Before 3.5.0 coverages belong to the contract alone.
    ''' </summary>
    Sub LeggiDescrizioneTipoCopertura(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short,
                                      ByVal VersioneDatabase As Version, ByVal SIDOrganizzazione As Guid,
                                      ByVal SIDFornitoreSupporto As Guid, ByVal SIDContratto As Guid, ByVal SIDCopertura As Guid,
                                      ByRef DescrizioneCopertura As String)
        ' Holds the exception text only when the query fails.
        Dim Errore As String = Nothing
        Dim Riga() As Object
        ' Same version split as the priority reader: only databases from 3.5.0 filter by supplier.
        If VersioneDatabase < New Version(3, 5, 0) Then
            Riga = LeggiPrimaRiga(NomeServer, NomeDataBase, ConnectionTimeOut,
                "Select DescrizioneCopertura from ContrattiTipiCopertura" &
                " where SIDOrganizzazione = @SIDOrganizzazione and SIDContratto = @SIDContratto and SIDCopertura = @SIDCopertura",
                Errore, "@SIDOrganizzazione", SIDOrganizzazione, "@SIDContratto", SIDContratto, "@SIDCopertura", SIDCopertura)
        Else
            Riga = LeggiPrimaRiga(NomeServer, NomeDataBase, ConnectionTimeOut,
                "Select DescrizioneCopertura from ContrattiTipiCopertura" &
                " where SIDOrganizzazione = @SIDOrganizzazione and SIDFornitore = @SIDFornitore and SIDContratto = @SIDContratto and SIDCopertura = @SIDCopertura",
                Errore, "@SIDOrganizzazione", SIDOrganizzazione, "@SIDFornitore", SIDFornitoreSupporto, "@SIDContratto", SIDContratto, "@SIDCopertura", SIDCopertura)
        End If
        ' One column is read; on failure the description is the exception text, on a missing
        ' coverage the GUID, otherwise the trimmed stored text.
        DescrizioneCopertura = If(Riga Is Nothing, If(Errore, SIDCopertura.ToString), Trim(CStr(Riga(0))))
    End Sub

#End Region

#Region "Scadenze della chiamata"

    ''' <summary>
    ''' Asks FNDateResponseLimit, FNDateStartProcessingLimit or FNDateFixLimit for a deadline of the
    ''' ticket, from the opening time cut to the minute. DescrizioneStato says whether the deadline
    ''' has passed on the local clock; a deadline that cannot be read gives DATA_DUMMY and leaves
    ''' DescrizioneStato as it was.
    ''' </summary>
    Private Function LeggiDataMax(ByVal Funzione As String, ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short,
                                  ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer,
                                  ByVal SIDFornitoreSupporto As Guid, ByVal SIDContratto As Guid, ByVal SIDCopertura As Guid, ByVal SIDPriorità As Guid,
                                  ByVal DataApertura As Date, ByRef DescrizioneStato As String) As Date
        ' The error text is not used here: any failure ends in DATA_DUMMY.
        Dim Errore As String = Nothing
        ' Drops seconds and fractions so the function receives a whole-minute opening time:
        ' 10:47:35.800 becomes 10:47:00 on the same day.
        Dim Apertura As New Date(DataApertura.Year, DataApertura.Month, DataApertura.Day, DataApertura.Hour, DataApertura.Minute, 0)
        ' A function name cannot be a query parameter, so it is joined into the text; the three
        ' wrappers below pass fixed names and every value goes as a parameter.
        Dim Riga() As Object = LeggiPrimaRiga(NomeServer, NomeDataBase, ConnectionTimeOut,
            "select dbo." & Funzione & "(@SIDOrganizzazione, @SIDTipoChiamata, @AnnoRiferimento, @NumeroChiamata, @SIDFornitoreSupporto, @SIDContratto, @SIDCopertura, @SIDPriorita, @DataApertura)",
            Errore, "@SIDOrganizzazione", SIDOrganizzazione, "@SIDTipoChiamata", SIDTipoChiamata, "@AnnoRiferimento", AnnoRiferimento,
            "@NumeroChiamata", NumeroChiamata, "@SIDFornitoreSupporto", SIDFornitoreSupporto, "@SIDContratto", SIDContratto,
            "@SIDCopertura", SIDCopertura, "@SIDPriorita", SIDPriorità, "@DataApertura", Apertura)
        ' A failed query, a missing row and a NULL result all give DATA_DUMMY, and the return
        ' happens before DescrizioneStato is touched.
        If Riga Is Nothing OrElse IsDBNull(Riga(0)) Then Return DATA_DUMMY
        Dim DataLimite As Date = CDate(Riga(0))
        ' Compared with the local Now, strictly: a limit at 14:00 read at 14:05 is SCADUTA, one
        ' read exactly at 14:00 is still NEI_TERMINI.
        DescrizioneStato = If(DataLimite < Now, My.Resources.SCADUTA, My.Resources.NEI_TERMINI)
        Return DataLimite
    End Function

    ''' <summary>
    ''' Same parameters as the other two deadline readers; only the database function passed to
    ''' LeggiDataMax differs.
    ''' </summary>
    Function LeggiDataMaxResponse(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByVal VersioneDatabase As Version,
                                  ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer,
                                  ByVal SIDFornitoreSupporto As Guid, ByVal SIDContratto As Guid, ByVal SIDCopertura As Guid, ByVal SIDPriorità As Guid,
                                  ByVal SIDHardware As Guid, ByVal DataApertura As Date, ByRef DescrizioneStato As String) As Date
        ' The response limit is computed by FNDateResponseLimit from the ticket keys, the
        ' contract, coverage and priority, and the opening time.
        Return LeggiDataMax("FNDateResponseLimit", NomeServer, NomeDataBase, ConnectionTimeOut, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata,
                            SIDFornitoreSupporto, SIDContratto, SIDCopertura, SIDPriorità, DataApertura, DescrizioneStato)
    End Function

    Function LeggiDataMaxStartProcessing(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByVal VersioneDatabase As Version,
                                         ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer,
                                         ByVal SIDFornitoreSupporto As Guid, ByVal SIDContratto As Guid, ByVal SIDCopertura As Guid, ByVal SIDPriorità As Guid,
                                         ByVal SIDHardware As Guid, ByVal DataApertura As Date, ByRef DescrizioneStato As String) As Date
        ' Start-of-processing limit, by the same path as the response limit.
        Return LeggiDataMax("FNDateStartProcessingLimit", NomeServer, NomeDataBase, ConnectionTimeOut, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata,
                            SIDFornitoreSupporto, SIDContratto, SIDCopertura, SIDPriorità, DataApertura, DescrizioneStato)
    End Function

    Function LeggiDataMaxFix(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByVal VersioneDatabase As Version,
                             ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer,
                             ByVal SIDFornitoreSupporto As Guid, ByVal SIDContratto As Guid, ByVal SIDCopertura As Guid, ByVal SIDPriorità As Guid,
                             ByVal SIDHardware As Guid, ByVal DataApertura As Date, ByRef DescrizioneStato As String) As Date
        ' Fix limit, by the same path as the other two deadlines.
        Return LeggiDataMax("FNDateFixLimit", NomeServer, NomeDataBase, ConnectionTimeOut, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata,
                            SIDFornitoreSupporto, SIDContratto, SIDCopertura, SIDPriorità, DataApertura, DescrizioneStato)
    End Function

#End Region

#Region "Postazioni"

    ''' <summary>
    ''' Description of a workstation type. A container workstation has no type of its own, and the
    ''' system type is the default one; neither needs the database.
    ''' </summary>
    Function LeggiDescrizioneTipoPostazione(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short,
                                            ByVal VersioneDatabase As Version, ByVal SIDOrganizzazione As Guid,
                                            ByVal Contenitore As Boolean, ByVal SIDTipoPostazione As Guid) As String
        ' Checked first, so a container workstation gets the container text even when its type is
        ' GUID_SISTEMA.
        If Contenitore Then Return My.Resources.Postazione_di_tipo_contenitore
        ' The system type is answered from resources without opening a connection.
        If SIDTipoPostazione = GUID_SISTEMA Then Return My.Resources.Postazione_di_tipo_predefinito
        Dim Errore As String = Nothing
        Dim Riga() As Object = LeggiPrimaRiga(NomeServer, NomeDataBase, ConnectionTimeOut,
            "Select DescrizioneTipoPostazione from TipiPostazione where SIDOrganizzazione = @SIDOrganizzazione and SIDTipoPostazione = @SIDTipoPostazione",
            Errore, "@SIDOrganizzazione", SIDOrganizzazione, "@SIDTipoPostazione", SIDTipoPostazione)
        ' On failure the exception text, on a missing type its GUID, otherwise the trimmed stored
        ' description.
        Return If(Riga Is Nothing, If(Errore, SIDTipoPostazione.ToString), Trim(CStr(Riga(0))))
    End Function

    ''' <summary>
    ''' The workstation a query names in its first column, or GUID_NULLO when there is none.
    ''' </summary>
    Private Function LeggiPostazione(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short,
                                     ByVal SQLString As String, ByVal ParamArray Parametri() As Object) As Guid
        ' The error text is discarded: callers receive only a GUID.
        Dim Errore As String = Nothing
        ' A ParamArray argument that is already an array is passed on as it stands, so the
        ' name/value pairs reach LeggiPrimaRiga in their order.
        Dim Riga() As Object = LeggiPrimaRiga(NomeServer, NomeDataBase, ConnectionTimeOut, SQLString, Errore, Parametri)
        ' Failure, missing row and NULL column all give GUID_NULLO, so callers cannot tell them
        ' apart.
        If Riga Is Nothing OrElse IsDBNull(Riga(0)) Then Return GUID_NULLO
        ' The first column comes back boxed and is unboxed to a Guid.
        Return CType(Riga(0), Guid)
    End Function

    Function LeggiPostazioneProprietarioServizioEnterprise(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short,
                                                           ByVal VersioneDatabase As Version, ByVal SIDOrganizzazione As Guid, ByVal SIDServizioEnterprise As Guid) As Guid
        ' Owner workstation of an enterprise service, read from its service group row.
        Return LeggiPostazione(NomeServer, NomeDataBase, ConnectionTimeOut,
            "Select SIDPostazioneProprietario from SEGruppiDiServiziServiziEnterprise where SIDOrganizzazione = @SIDOrganizzazione and SIDServizioEnterprise = @SIDServizioEnterprise",
            "@SIDOrganizzazione", SIDOrganizzazione, "@SIDServizioEnterprise", SIDServizioEnterprise)
    End Function

    Function LeggiPostazioneProprietarioOggettoHardware(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short,
                                                        ByVal VersioneDatabase As Version, ByVal SIDOrganizzazione As Guid, ByVal SIDHardware As Guid) As Guid
        ' Owner workstation of a hardware object.
        Return LeggiPostazione(NomeServer, NomeDataBase, ConnectionTimeOut,
            "Select SIDPostazioneProprietario from Hardware where SIDOrganizzazione = @SIDOrganizzazione and SIDHardware = @SIDHardware",
            "@SIDOrganizzazione", SIDOrganizzazione, "@SIDHardware", SIDHardware)
    End Function

    Function LeggiPostazioneContattoChiamata(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short,
                                             ByVal VersioneDatabase As Version, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid,
                                             ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer) As Guid
        ' Contact workstation of a ticket, found by its four keys; the year is widened to Integer,
        ' so it goes as int rather than smallint.
        Return LeggiPostazione(NomeServer, NomeDataBase, ConnectionTimeOut,
            "Select SIDPostazioneContatto from StoricoChiamate where SIDOrganizzazione = @SIDOrganizzazione and SIDTipoChiamata = @SIDTipoChiamata" &
            " and AnnoRiferimento = @AnnoRiferimento and NumeroChiamata = @NumeroChiamata",
            "@SIDOrganizzazione", SIDOrganizzazione, "@SIDTipoChiamata", SIDTipoChiamata, "@AnnoRiferimento", CInt(AnnoRiferimento), "@NumeroChiamata", NumeroChiamata)
    End Function

    Function LeggiPostazioneManagerPostazione(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short,
                                              ByVal VersioneDatabase As Version, ByVal SIDOrganizzazione As Guid, ByVal SIDPostazione As Guid) As Guid
        ' Manager workstation of a given workstation.
        Return LeggiPostazione(NomeServer, NomeDataBase, ConnectionTimeOut,
            "Select SIDPostazioneManager from Postazioni where SIDOrganizzazione = @SIDOrganizzazione and SIDPostazione = @SIDPostazione",
            "@SIDOrganizzazione", SIDOrganizzazione, "@SIDPostazione", SIDPostazione)
    End Function

#End Region

#Region "Oggetti Hardware"

    ''' <summary>
    ''' End of the warranty: the start date plus the months it lasts; DATA_DUMMY when the hardware
    ''' or its start date cannot be read.
    ''' </summary>
    Function LeggiDataScadenzaGaranzia(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short,
                                       ByVal VersioneDatabase As Version, ByVal SIDOrganizzazione As Guid, ByVal SIDHardware As Guid) As Date
        ' Holds the exception text on failure, but the function returns only a date.
        Dim Errore As String = Nothing
        ' Start date and duration in months come from the same Hardware row.
        Dim Riga() As Object = LeggiPrimaRiga(NomeServer, NomeDataBase, ConnectionTimeOut,
            "Select DataDecorrenzaGaranzia, DurataGaranziaMesi from Hardware where SIDOrganizzazione = @SIDOrganizzazione and SIDHardware = @SIDHardware",
            Errore, "@SIDOrganizzazione", SIDOrganizzazione, "@SIDHardware", SIDHardware)
        ' A NULL in either column, a missing row or a failure give DATA_DUMMY.
        If Riga Is Nothing OrElse IsDBNull(Riga(0)) OrElse IsDBNull(Riga(1)) Then Return DATA_DUMMY
        ' DateAdd moves by calendar months and clamps the day to the target month, so a start on
        ' the 31st plus one month lands on the last day of a shorter month.
        Return DateAdd(DateInterval.Month, CInt(Riga(1)), CDate(Riga(0)))
    End Function

#End Region

End Module
