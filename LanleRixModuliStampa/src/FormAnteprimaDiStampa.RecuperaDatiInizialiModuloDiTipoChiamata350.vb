' Loads one call record from the StoricoChiamate table into the form's ST_ fields and into the SID
' field of the object the call refers to, then offers loaders that fill descriptions for the
' organization, hardware and location hierarchies. RecuperaDatiInizialiModuloDiTipoChiamata350
' opens a connection, runs one parameterized query keyed by organization, call type, reference
' year and call number, and reads a single row column by column in a fixed order. When the
' connection or the query fails, the exception message is copied into the text fields and the
' dates are set to an 1800-01-01 sentinel, so the print preview shows the error in place of the
' data. The RecuperaDatiIniziali_ loaders each check and set their own flag before calling a
' LetturaOggettiEValori helper, so each one runs at most once. The warranty and room loaders use
' SID fields that the call loader sets, so they should run after it.
Imports System.Drawing.Text
Imports System.Text
Imports LanleRix.ImageControls.ImageTools
Imports LanleRix.ModuliStampa.LetturaOggettiEValori
Imports LanleRix.StoredProcedures
Imports LanleRix.StoredProcedures.SP
Imports QRCoder
Partial Public Class FormAnteprimaDiStampa
    Inherits System.Windows.Forms.Form

#Region "Metodi per recuperare i dati iniziali"

#Region "Dati iniziali dei moduli di stampa di tipo Chiamata"

    ''' <summary>
    ''' Returns True only when a matching row was found and read. It returns False when the
    ''' connection cannot be opened, when the command fails, or when no row matches. A value error
    ''' on a column read without its own Try is not caught here: it passes to the caller after the
    ''' Finally block has closed the reader and the connection.
    ''' </summary>
    Public Function RecuperaDatiInizialiModuloDiTipoChiamata350() As Boolean
        Dim strComando As String
        Dim ConnessioneDiLettura As SqlClient.SqlConnection
        Dim ComandoDiLettura As SqlClient.SqlCommand
        Dim LetturaDatiRisposta As SqlClient.SqlDataReader = Nothing
        Dim NoDati As Boolean
        ' Sentinel for a missing date. Later steps compare dates with it to decide whether the
        ' matching operator login should be read, so any date that is really missing must end up
        ' equal to this value.
        Dim DataMinima As DateTime = New DateTime(1800, 1, 1, 0, 0, 0)

        strComando = ""
        Dim i As Integer
        ' The SP instance is used here only to build the connection string, with the form's
        ' connection timeout.
        Dim Qs As SP = New SP(ConnectionTimeOut_internal)
        Dim StatoDellaChiamata As StatusChiamata = Nothing
        ConnessioneDiLettura = New SqlClient.SqlConnection(Qs.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
        Dim byBuffer() As Byte

        ' On an Open failure NoDati becomes True, so the query is skipped and the function returns
        ' False. The text fields keep the exception message so the printed form shows why no data
        ' appeared.
        Try
            ConnessioneDiLettura.Open()
        Catch ex As Exception
            NoDati = True
            ST_StatoChiamata_internal = ex.Message
            ST_NomeContattoAlternativo_internal = ex.Message
            ST_TelefonoContattoAlternativo_internal = ex.Message
            ST_eMailContattoAlternativo_internal = ex.Message
            ST_IndirizzoContattoAlternativo_internal = ex.Message
            ST_NoteContattoAlternativo_internal = ex.Message
            ST_NoteFlag1_internal = ex.Message
            ST_NoteFlag2_internal = ex.Message
            ST_NoteFlag3_internal = ex.Message
            ST_DataApertura_internal = DataMinima
            ST_LoginOperatoreApertura_internal = ex.Message
            ST_DataApprovazione_internal = DataMinima
            ST_LoginOperatoreApprovazione_internal = ex.Message
            ST_TitoloProblema_internal = ex.Message
            ST_NoteProblema_internal = ex.Message
            ST_DataPrimaAssegnazione_internal = DataMinima
            ST_LoginOperatoreAssegnazione_internal = ex.Message
            ST_LoginOperatoreAssegnato_internal = ex.Message
            ST_DataSospensione_internal = DataMinima
            ST_LoginOperatoreSospensione_internal = ex.Message
            ST_NoteSospensione_internal = ex.Message
            ST_DataChiusura_internal = DataMinima
            ST_LoginOperatoreChiusura_internal = ex.Message
            ST_NoteSoluzione_internal = ex.Message
            ST_LoginOperatoreValutazione_internal = ex.Message
            ST_NoteValutazione_internal = ex.Message
        End Try

        ' This is reached only when the connection opened.
        If NoDati = False Then

            ' The order of this select list is the contract for the positional reads below. There
            ' are 51 columns, indexed 0 to 50: for example TipoOggetto is at 0, SIDSospensione at
            ' 19, DataApertura at 24, the raw SIDOperatoreAssegnato at 31 and the ticket status at
            ' 50. Adding, removing or moving a column means shifting every read that follows it.
            strComando = "Select StoricoChiamate.TipoOggetto, StoricoChiamate.SIDOggetto, StoricoChiamate.SIDPostazioneContatto,"
            strComando += "   StoricoChiamate.NomeContattoAlternativo, StoricoChiamate.TelefonoContattoAlternativo, StoricoChiamate.EMailContattoAlternativo,"
            strComando += "   StoricoChiamate.IndirizzoContattoAlternativo, StoricoChiamate.NoteContattoAlternativo,"
            strComando += "   StoricoChiamate.SIDFlag1, StoricoChiamate.NoteFlag1, StoricoChiamate.SIDFlag2, StoricoChiamate.NoteFlag2, StoricoChiamate.SIDFlag3, StoricoChiamate.NoteFlag3,"
            strComando += "   StoricoChiamate.SIDTipoProblema1, StoricoChiamate.SIDTipoProblema2, StoricoChiamate.SIDTipoProblema3,"
            strComando += "   StoricoChiamate.TitoloProblema, StoricoChiamate.NoteProblema,"
            strComando += "   StoricoChiamate.SIDSospensione,"
            strComando += "   StoricoChiamate.SIDTipoSoluzione1, StoricoChiamate.SIDTipoSoluzione2, StoricoChiamate.SIDTipoSoluzione3, StoricoChiamate.NoteSoluzione,"
            ' suser_sname turns a stored operator SID into a login name. When it returns NULL,
            ' GetString throws and the catch below puts the "---\---" placeholder in its place.
            strComando += "   StoricoChiamate.DataApertura, suser_sname(StoricoChiamate.SIDOperatoreApertura),"
            strComando += "   StoricoChiamate.DataApprovazione, suser_sname(StoricoChiamate.SIDOperatoreApprovazione),"
            strComando += "   StoricoChiamate.DataPrimaAssegnazione, StoricoChiamate.DataAssegnazioneCorrente, suser_sname(StoricoChiamate.SIDOperatoreAssegnazione),"
            strComando += "   StoricoChiamate.SIDOperatoreAssegnato, suser_sname(StoricoChiamate.SIDOperatoreAssegnato),"
            strComando += "   StoricoChiamate.DataPrimaLavorazione, StoricoChiamate.DataLavorazioneCorrente,"
            strComando += "   StoricoChiamate.DataSospensione, suser_sname(StoricoChiamate.SIDOperatoreSospensione),"
            strComando += "   StoricoChiamate.DataChiusura, suser_sname(StoricoChiamate.SIDOperatoreChiusura),"
            strComando += "   StoricoChiamate.SIDTipoGruppoSupporto1, StoricoChiamate.SIDTipoGruppoSupporto2, StoricoChiamate.SIDGruppoSupporto,"
            strComando += "   StoricoChiamate.SIDFornitoreSupporto, StoricoChiamate.SIDContratto, StoricoChiamate.SIDCopertura, StoricoChiamate.SIDPriorità,"
            strComando += "   StoricoChiamate.DataValutazione, suser_sname(SIDOperatoreValutazione), Valutazione, NoteValutazione,"
            ' FNTicketStatus computes the call status from the four key columns. Its byte is read
            ' last, at index 50.
            strComando += "   dbo.FNTicketStatus(StoricoChiamate.SIDOrganizzazione, StoricoChiamate.SIDTipoChiamata, StoricoChiamate.AnnoRiferimento, StoricoChiamate.NumeroChiamata)"
            strComando += " from StoricoChiamate"
            ' These four key values identify a single call, and only the first returned row is
            ' read.
            strComando += " where StoricoChiamate.SIDOrganizzazione = @SIDOrganizzazione"
            strComando += "   and StoricoChiamate.SIDTipoChiamata = @SIDTipoChiamata"
            strComando += "   and StoricoChiamate.AnnoRiferimento = @AnnoRiferimento"
            strComando += "   and StoricoChiamate.NumeroChiamata = @NumeroChiamata"

            ComandoDiLettura = New SqlClient.SqlCommand(strComando, ConnessioneDiLettura)
            ' The organization and call-type SIDs are passed as strings, and the reference year is
            ' passed after CInt.
            ComandoDiLettura.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal.ToString)
            ComandoDiLettura.Parameters.AddWithValue("@SIDTipoChiamata", ST_SIDTipoChiamata_internal.ToString)
            ComandoDiLettura.Parameters.AddWithValue("@AnnoRiferimento", CInt(ST_AnnoRiferimento_internal))
            ComandoDiLettura.Parameters.AddWithValue("@NumeroChiamata", ST_NumeroChiamata_internal)

            ' The handling matches the Open failure above, and it also clears the
            ' assigned-operator SID string. The connection is closed further down on this path.
            Try
                LetturaDatiRisposta = ComandoDiLettura.ExecuteReader()
            Catch ex As Exception
                NoDati = True
                ST_StatoChiamata_internal = ex.Message
                ST_NomeContattoAlternativo_internal = ex.Message
                ST_TelefonoContattoAlternativo_internal = ex.Message
                ST_eMailContattoAlternativo_internal = ex.Message
                ST_IndirizzoContattoAlternativo_internal = ex.Message
                ST_NoteContattoAlternativo_internal = ex.Message
                ST_NoteFlag1_internal = ex.Message
                ST_NoteFlag2_internal = ex.Message
                ST_NoteFlag3_internal = ex.Message
                ST_DataApertura_internal = DataMinima
                ST_LoginOperatoreApertura_internal = ex.Message
                ST_DataApprovazione_internal = DataMinima
                ST_LoginOperatoreApprovazione_internal = ex.Message
                ST_TitoloProblema_internal = ex.Message
                ST_NoteProblema_internal = ex.Message
                ST_DataPrimaAssegnazione_internal = DataMinima
                ST_DataAssegnazioneCorrente_internal = DataMinima
                ST_LoginOperatoreAssegnazione_internal = ex.Message
                ST_SIDOperatoreAssegnatoStringa_internal = ""
                ST_LoginOperatoreAssegnato_internal = ex.Message
                ST_DataSospensione_internal = DataMinima
                ST_LoginOperatoreSospensione_internal = ex.Message
                ST_NoteSospensione_internal = ex.Message
                ST_DataChiusura_internal = DataMinima
                ST_LoginOperatoreChiusura_internal = ex.Message
                ST_NoteSoluzione_internal = ex.Message
                ST_LoginOperatoreValutazione_internal = ex.Message
                ST_NoteValutazione_internal = ex.Message
            End Try

            ' This is reached only when the reader was created.
            If NoDati = False Then

                With LetturaDatiRisposta

                    ' This Try has a Finally but no Catch. The reader and the connection are
                    ' closed whether the read succeeds, finds no row, or throws.
                    Try
                    ' With no row, NoDati becomes True and the ST_ fields keep whatever values
                    ' they held before.
                    If .HasRows Then

                        .Read()

                        ' i is the column cursor. It advances after every column, including ones
                        ' skipped by a branch, so that each read stays aligned with the select
                        ' list.
                        i = 0
                        ' The object type byte is cast to TipoOggettoChiamata. It decides which
                        ' object field receives the GUID in column 1.
                        ST_TipoOggetto_internal = CType(.GetByte(i), TipoOggettoChiamata)
                        i += 1
                        ' Any type value not listed here leaves column 1 unread. The cursor still
                        ' advances past it.
                        Select Case ST_TipoOggetto_internal
                            Case TipoOggettoChiamata.OGGETTO_HARDWARE
                                HO_SIDHardware_internal = .GetGuid(i)
                            Case TipoOggettoChiamata.Postazione
                                WS_SIDPostazione_internal = .GetGuid(i)
                            Case TipoOggettoChiamata.SERVIZIO_ENTERPRISE
                                ES_SIDServizioEnterprise_internal = .GetGuid(i)
                        End Select
                        i += 1
                        ' Reads like this one are not wrapped in Try. A NULL in these columns
                        ' throws out of the method instead of falling back to a default.
                        STC_SIDPostazioneContatto_internal = .GetGuid(i)
                        i += 1
                        ' Each text value is trimmed of leading and trailing white space before it
                        ' is stored.
                        ST_NomeContattoAlternativo_internal = .GetString(i).Trim
                        i += 1
                        ST_TelefonoContattoAlternativo_internal = .GetString(i).Trim
                        i += 1
                        ST_eMailContattoAlternativo_internal = .GetString(i).Trim
                        i += 1
                        ST_IndirizzoContattoAlternativo_internal = .GetString(i).Trim
                        i += 1
                        ST_NoteContattoAlternativo_internal = .GetString(i).Trim
                        i += 1
                        ST_SIDFlag1_internal = .GetGuid(i)
                        i += 1
                        ST_NoteFlag1_internal = .GetString(i).Trim
                        i += 1
                        ST_SIDFlag2_internal = .GetGuid(i)
                        i += 1
                        ST_NoteFlag2_internal = .GetString(i).Trim
                        i += 1
                        ST_SIDFlag3_internal = .GetGuid(i)
                        i += 1
                        ST_NoteFlag3_internal = .GetString(i).Trim
                        i += 1
                        ST_SIDTipoProblema1_internal = .GetGuid(i)
                        i += 1
                        ST_SIDTipoProblema2_internal = .GetGuid(i)
                        i += 1
                        ST_SIDTipoProblema3_internal = .GetGuid(i)
                        i += 1
                        ST_TitoloProblema_internal = .GetString(i).Trim
                        i += 1
                        ST_NoteProblema_internal = .GetString(i).Trim
                        i += 1
                        ' From this point, columns that may be NULL get their own Try. A missing
                        ' suspension or solution GUID falls back to FunzioniDiStampa.GUID_SISTEMA.
                        Try
                            ST_SIDSospensione_internal = .GetGuid(i)
                        Catch ex As Exception
                            ST_SIDSospensione_internal = FunzioniDiStampa.GUID_SISTEMA
                        End Try
                        i += 1
                        Try
                            ST_SIDTipoSoluzione1_internal = .GetGuid(i)
                        Catch ex As Exception
                            ST_SIDTipoSoluzione1_internal = FunzioniDiStampa.GUID_SISTEMA
                        End Try
                        i += 1
                        Try
                            ST_SIDTipoSoluzione2_internal = .GetGuid(i)
                        Catch ex As Exception
                            ST_SIDTipoSoluzione2_internal = FunzioniDiStampa.GUID_SISTEMA
                        End Try
                        i += 1
                        Try
                            ST_SIDTipoSoluzione3_internal = .GetGuid(i)
                        Catch ex As Exception
                            ST_SIDTipoSoluzione3_internal = FunzioniDiStampa.GUID_SISTEMA
                        End Try
                        i += 1
                        Try
                            ' A missing solution note becomes an empty string rather than a
                            ' placeholder.
                            ST_NoteSoluzione_internal = .GetString(i).Trim
                        Catch ex As Exception
                            ST_NoteSoluzione_internal = ""
                        End Try
                        i += 1
                        Try
                            ' A NULL date becomes DataMinima, which later steps treat as "this
                            ' event never happened".
                            ST_DataApertura_internal = .GetDateTime(i)
                        Catch ex As Exception
                            ST_DataApertura_internal = DataMinima
                        End Try
                        i += 1
                        Try
                            ST_LoginOperatoreApertura_internal = .GetString(i).Trim
                        Catch ex As Exception
                            ' "---\---" marks a login that could not be resolved. This is
                            ' different from the empty string used when the event itself did not
                            ' happen.
                            ST_LoginOperatoreApertura_internal = "---\---"
                        End Try
                        i += 1
                        Try
                            ST_DataApprovazione_internal = .GetDateTime(i)
                        Catch ex As Exception
                            ST_DataApprovazione_internal = DataMinima
                        End Try
                        i += 1
                        Try
                            ST_LoginOperatoreApprovazione_internal = .GetString(i).Trim
                        Catch ex As Exception
                            ST_LoginOperatoreApprovazione_internal = "---\---"
                        End Try
                        i += 1
                        Try
                            ST_DataPrimaAssegnazione_internal = .GetDateTime(i)
                        Catch ex As Exception
                            ST_DataPrimaAssegnazione_internal = DataMinima
                        End Try
                        i += 1
                        Try
                            ST_DataAssegnazioneCorrente_internal = .GetDateTime(i)
                        Catch ex As Exception
                            ST_DataAssegnazioneCorrente_internal = DataMinima
                        End Try
                        i += 1
                        ' The assignment login, the assigned-operator SID and the assigned login
                        ' (columns 30 to 32) are read only when a first assignment date exists.
                        ' For example, a NULL DataPrimaAssegnazione becomes DataMinima, and then
                        ' all three fields are set to "" without reading those columns.
                        If ST_DataPrimaAssegnazione_internal <> DataMinima Then
                            Try
                                ST_LoginOperatoreAssegnazione_internal = .GetString(i).Trim
                            Catch ex As Exception
                                ST_LoginOperatoreAssegnazione_internal = "---\---"
                            End Try
                        Else
                            ST_LoginOperatoreAssegnazione_internal = ""
                        End If
                        i += 1
                        If ST_DataPrimaAssegnazione_internal <> DataMinima Then
                            Try
                                ' Column 31 holds the raw SID bytes. GetValue returns them as an
                                ' Object that is assigned to the Byte array, and BinaryToString
                                ' converts them to the string form. Any failure leaves an empty
                                ' string.
                                byBuffer = .GetValue(i)
                                ST_SIDOperatoreAssegnatoStringa_internal = ModuliComuni_internal.BinaryToString(byBuffer)
                            Catch ex As Exception
                                ST_SIDOperatoreAssegnatoStringa_internal = ""
                            End Try
                        Else
                            ST_SIDOperatoreAssegnatoStringa_internal = ""
                        End If
                        i += 1
                        If ST_DataPrimaAssegnazione_internal <> DataMinima Then
                            Try
                                ST_LoginOperatoreAssegnato_internal = .GetString(i).Trim
                            Catch ex As Exception
                                ST_LoginOperatoreAssegnato_internal = "---\---"
                            End Try
                        Else
                            ST_LoginOperatoreAssegnato_internal = ""
                        End If
                        i += 1
                        Try
                            ST_DataPrimaLavorazione_internal = .GetDateTime(i)
                        Catch ex As Exception
                            ST_DataPrimaLavorazione_internal = DataMinima
                        End Try
                        i += 1
                        Try
                            ST_DataLavorazioneCorrente_internal = .GetDateTime(i)
                        Catch ex As Exception
                            ST_DataLavorazioneCorrente_internal = DataMinima
                        End Try
                        i += 1
                        Try
                            ST_DataSospensione_internal = .GetDateTime(i)
                        Catch ex As Exception
                            ST_DataSospensione_internal = DataMinima
                        End Try
                        i += 1
                        ' The suspension login is read only when a suspension date was found.
                        ' Otherwise it is left empty.
                        If ST_DataSospensione_internal <> DataMinima Then
                            Try
                                ST_LoginOperatoreSospensione_internal = .GetString(i).Trim
                            Catch ex As Exception
                                ST_LoginOperatoreSospensione_internal = "---\---"
                            End Try
                        Else
                            ST_LoginOperatoreSospensione_internal = ""
                        End If
                        i += 1
                        Try
                            ST_DataChiusura_internal = .GetDateTime(i)
                        Catch ex As Exception
                            ST_DataChiusura_internal = DataMinima
                        End Try
                        i += 1
                        ' The closing login follows the same rule, keyed on DataChiusura.
                        If ST_DataChiusura_internal <> DataMinima Then
                            Try
                                ST_LoginOperatoreChiusura_internal = .GetString(i).Trim
                            Catch ex As Exception
                                ST_LoginOperatoreChiusura_internal = "---\---"
                            End Try
                        Else
                            ST_LoginOperatoreChiusura_internal = ""
                        End If
                        i += 1
                        ' The support group, supplier, contract, coverage and priority GUIDs are
                        ' read without fallbacks, so a NULL in any of them throws.
                        ST_SIDTipoGruppoSupporto1_internal = .GetGuid(i)
                        i += 1
                        ST_SIDTipoGruppoSupporto2_internal = .GetGuid(i)
                        i += 1
                        ST_SIDGruppoSupporto_internal = .GetGuid(i)
                        i += 1
                        ST_SIDFornitoreSupporto_internal = .GetGuid(i)
                        i += 1
                        ST_SIDContratto_internal = .GetGuid(i)
                        i += 1
                        ST_SIDCopertura_internal = .GetGuid(i)
                        i += 1
                        ST_SIDPriorità_internal = .GetGuid(i)
                        i += 1
                        Try
                            ST_DataValutazione_internal = .GetDateTime(i)
                        Catch ex As Exception
                            ST_DataValutazione_internal = DataMinima
                        End Try
                        i += 1
                        ' The evaluation login is not tied to the evaluation date, and it falls
                        ' back to an empty string rather than "---\---".
                        Try
                            ST_LoginOperatoreValutazione_internal = .GetString(i).Trim
                        Catch ex As Exception
                            ST_LoginOperatoreValutazione_internal = ""
                        End Try
                        i += 1
                        Try
                            ' A missing evaluation score is stored as 0.
                            ST_Valutazione_internal = .GetByte(i)
                        Catch ex As Exception
                            ST_Valutazione_internal = 0
                        End Try
                        i += 1
                        Try
                            ST_NoteValutazione_internal = .GetString(i).Trim
                        Catch ex As Exception
                            ST_NoteValutazione_internal = ""
                        End Try
                        i += 1
                        ' The status byte is cast to StatusChiamata and turned into the printable
                        ' description, using ", " as the separator. This read has no fallback.
                        StatoDellaChiamata = CType(.GetByte(i), StatusChiamata)
                        ST_StatoChiamata_internal = ModuliComuni_internal.StatusChiamataDescrizione350(StatoDellaChiamata, ", ", True)

                    Else
                        NoDati = True

                    End If

                    Finally
                    ' The reader is closed on both branches, and when a read fails, before the connection is closed.
                    .Close()
                    ' Clearing the variable drops the only reference this method holds to the
                    ' closed reader.
                    LetturaDatiRisposta = Nothing
                    ConnessioneDiLettura.Close()
                    End Try

                End With

            End If

            ' This also closes the connection on the path where ExecuteReader failed. On the
            ' success path it repeats the Close from the Finally, and calling Close on an already
            ' closed SqlConnection has no effect.
            ConnessioneDiLettura.Close()

        End If

        ' The result is True only when a row was read without a failure recorded in NoDati.
        Return Not NoDati

    End Function

#End Region

#Region "Dati iniziali del gruppo base 'Organizzazioni'"

    ''' <summary>
    ''' The flag is set before the helper runs, so a failed lookup is not retried on later calls for
    ''' this form instance. The organization description field is passed as the last argument.
    ''' </summary>
    Public Sub RecuperaDatiIniziali_GB_Organizzazioni()
        If GB_SwDatiCaricati_Organizzazioni_internal = True Then Exit Sub
        GB_SwDatiCaricati_Organizzazioni_internal = True
        LetturaOggettiEValori.LeggiDescrizioneOrganizzazione(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, GB_DescrizioneOrganizzazione_internal)
    End Sub

#End Region

#Region "Dati iniziali dell'oggetto di tipo Hardware"

    ''' <summary>
    ''' This uses HO_SIDTipoHardware_internal, which must already hold the type key when this runs.
    ''' </summary>
    Public Sub RecuperaDatiIniziali_HO_TipiHardware()
        If HO_SwDatiCaricati_TipiHardware_internal = True Then Exit Sub
        HO_SwDatiCaricati_TipiHardware_internal = True
        LetturaOggettiEValori.LeggiDescrizioneTipoHardware(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, HO_SIDTipoHardware_internal, HO_DescrizioneTipoHardware_internal)
    End Sub

    ''' <summary>
    ''' The producer lookup is keyed by both the hardware type and the producer SID, so both fields
    ''' must be set first.
    ''' </summary>
    Public Sub RecuperaDatiIniziali_HO_ProduttoriHardware()
        If HO_SwDatiCaricati_ProduttoriHardware_internal = True Then Exit Sub
        HO_SwDatiCaricati_ProduttoriHardware_internal = True
        LetturaOggettiEValori.LeggiDescrizioneProduttoreHardware(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, HO_SIDTipoHardware_internal, HO_SIDProduttoreHardware_internal, HO_DescrizioneProduttoreHardware_internal)
    End Sub

    ''' <summary>
    ''' The model lookup also passes the database version, together with the fields for part number
    ''' and model notes.
    ''' </summary>
    Public Sub RecuperaDatiIniziali_HO_ModelliHardware()
        If HO_SwDatiCaricati_ModelliHardware_internal = True Then Exit Sub
        HO_SwDatiCaricati_ModelliHardware_internal = True
        LetturaOggettiEValori.LeggiDescrizioneModelloHardware(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, VersioneDatabase_internal, SIDOrganizzazione_internal, HO_SIDTipoHardware_internal, HO_SIDProduttoreHardware_internal, HO_SIDModelloHardware_internal, HO_DescrizioneModelloHardware_internal, HO_PartNumber_internal, HO_NoteModello_internal)
    End Sub

    ''' <summary>
    ''' The WS loaders follow the location hierarchy of area, site, building, floor and room. Each
    ''' lookup passes the keys of every level above it, so those keys must be set before the lower
    ''' levels load.
    ''' </summary>
    Public Sub RecuperaDatiIniziali_WS_Aree()
        If WS_SwDatiCaricati_Aree_internal = True Then Exit Sub
        WS_SwDatiCaricati_Aree_internal = True
        LetturaOggettiEValori.LeggiDescrizioneArea(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, WS_SIDArea_internal, WS_DescrizioneArea_internal)
    End Sub

    Public Sub RecuperaDatiIniziali_WS_Siti()
        If WS_SwDatiCaricati_Siti_internal = True Then Exit Sub
        WS_SwDatiCaricati_Siti_internal = True
        LetturaOggettiEValori.LeggiDescrizioneSito(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, WS_SIDArea_internal, WS_SIDSito_internal, WS_DescrizioneSito_internal)
    End Sub

    Public Sub RecuperaDatiIniziali_WS_Building()
        If WS_SwDatiCaricati_Buildings_internal = True Then Exit Sub
        WS_SwDatiCaricati_Buildings_internal = True
        LetturaOggettiEValori.LeggiDescrizioneBuilding(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, WS_SIDArea_internal, WS_SIDSito_internal, WS_SIDBuilding_internal, WS_DescrizioneBuilding_internal)
    End Sub

    Public Sub RecuperaDatiIniziali_WS_Piani()
        If WS_SwDatiCaricati_Piani_internal = True Then Exit Sub
        WS_SwDatiCaricati_Piani_internal = True
        LetturaOggettiEValori.LeggiDescrizionePiano(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, WS_SIDArea_internal, WS_SIDSito_internal, WS_SIDBuilding_internal, WS_SIDPiano_internal, WS_DescrizionePiano_internal)
    End Sub

    ''' <summary>
    ''' The room lookup also receives WS_SIDPostazione_internal. The call loader sets that field
    ''' when the call's object type is Postazione.
    ''' </summary>
    Public Sub RecuperaDatiIniziali_WS_Rooms()
        If WS_SwDatiCaricati_Rooms_internal = True Then Exit Sub
        WS_SwDatiCaricati_Rooms_internal = True
        LetturaOggettiEValori.LeggiDescrizioneRoom(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, VersioneDatabase_internal, SIDOrganizzazione_internal, WS_SIDArea_internal, WS_SIDSito_internal, WS_SIDBuilding_internal, WS_SIDPiano_internal, WS_SIDRoom_internal, WS_DescrizioneRoom_internal, WS_SIDPostazione_internal)
    End Sub

    ''' <summary>
    ''' This uses HO_SIDHardware_internal, which the call loader sets only for hardware calls. The
    ''' returned date is stored directly in HO_DataScadenzaGaranzia_internal.
    ''' </summary>
    Public Sub RecuperaDatiIniziali_HO_DataScadenzaGaranzia()
        If HO_SwDatiCaricati_DataScadenzaGaranzia_internal = True Then Exit Sub
        HO_SwDatiCaricati_DataScadenzaGaranzia_internal = True
        HO_DataScadenzaGaranzia_internal = LetturaOggettiEValori.LeggiDataScadenzaGaranzia(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, VersioneDatabase_internal, SIDOrganizzazione_internal, HO_SIDHardware_internal)
    End Sub

#End Region

#Region "Dati iniziali dell'oggetto di tipo Ospite / Operatore Supporto"

    ''' <summary>
    ''' The HOO loaders mirror the WS ones, but they use their own flags and fields, so the two
    ''' location sets are loaded and cached separately.
    ''' </summary>
    Public Sub RecuperaDatiIniziali_HOO_Aree()
        If HOO_SwDatiCaricati_Aree_internal = True Then Exit Sub
        HOO_SwDatiCaricati_Aree_internal = True
        LetturaOggettiEValori.LeggiDescrizioneArea(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, HOO_SIDArea_internal, HOO_DescrizioneArea_internal)
    End Sub

    Public Sub RecuperaDatiIniziali_HOO_Siti()
        If HOO_SwDatiCaricati_Siti_internal = True Then Exit Sub
        HOO_SwDatiCaricati_Siti_internal = True
        LetturaOggettiEValori.LeggiDescrizioneSito(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, HOO_SIDArea_internal, HOO_SIDSito_internal, HOO_DescrizioneSito_internal)
    End Sub

    Public Sub RecuperaDatiIniziali_HOO_Buildings()
        If HOO_SwDatiCaricati_Buildings_internal = True Then Exit Sub
        HOO_SwDatiCaricati_Buildings_internal = True
        LetturaOggettiEValori.LeggiDescrizioneBuilding(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, HOO_SIDArea_internal, HOO_SIDSito_internal, HOO_SIDBuilding_internal, HOO_DescrizioneBuilding_internal)
    End Sub

    ''' <summary>
    ''' The floor lookup needs the area, site and building keys of this set to be filled before it
    ''' runs.
    ''' </summary>
    Public Sub RecuperaDatiIniziali_HOO_Piani()
        If HOO_SwDatiCaricati_Piani_internal = True Then Exit Sub
        HOO_SwDatiCaricati_Piani_internal = True
        LetturaOggettiEValori.LeggiDescrizionePiano(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, HOO_SIDArea_internal, HOO_SIDSito_internal, HOO_SIDBuilding_internal, HOO_SIDPiano_internal, HOO_DescrizionePiano_internal)
    End Sub

#End Region

#End Region

End Class
