' Refreshes one row of the hardware grid from the database. The row's Tag supplies the
' organization and hardware keys. One parameterized SELECT joining Hardware, Organizzazioni and
' Postazioni returns the record, and its columns are read by position into an OggettoHardware302.
' Each grid column is written only when its TabellaHardwareInterno entry has SwMostraColonna set:
' plain columns get the stored value, while lookup columns call a LeggiDescrizione helper with the
' record's keys and pick a black normal icon or a red _VIETATO icon from its Boolean result. The
' six location columns show a bold Carico or Scarico entry instead when the area is GUID_SISTEMA.
Imports LanleRix.ImageControls
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Text
Imports LanleRix.StoredProcedures
Imports LanleRix.Richiesta
Imports LanleRix.ModuliComuni
Imports LanleRix.ModuliStampa

Partial Public Class FormElencoHardwareEreditato302
    Inherits FormElencoHardwareEreditatoGenerico





#Region "Variabili globali"


#End Region

#Region "Funzioni e procedure locali"


    ''' <summary>
    ''' Aggiortna la riga selezionata della tabella contenente l'elenco degli 
    ''' hardware.
    ''' </summary>
    ''' <param name="NumeroRiga">Indice della riga corrente.</param>
    ''' <remarks>Da utilizzare solo dall'evento CellClick!</remarks>
    ''' 
    Public Sub AggiornaRigaTabellaHardware(ByVal NumeroRiga As Integer)
        Dim ConnessioneSQL As SqlConnection
        Dim Comando As SqlCommand
        ' Starts as Nothing so the variable is defined even when ExecuteReader throws. In that
        ' case the reader is never used or closed, because SwErrore skips the whole read block.
        Dim Reader As SqlDataReader = Nothing
        ' Error switch shared by the connection step and the query step. It starts False and
        ' either failure sets it. Once set, it skips the remaining database work and makes the
        ' method return before any cell is written.
        Dim SwErrore As Boolean

        ' Used here only to build the connection string from the server and database names. The
        ' lookup helpers called later get the same ConnectionTimeOut_internal directly.
        Dim MioSP As New StoredProcedures.SP(ConnectionTimeOut_internal)
        Dim FiltroSP As String

        Dim Cella As DataGridViewCell
        Dim CellaIcona As DataGridViewImageAndTextCell
        Dim PuntatoreOggettoHardware As StoredProcedures.PuntatoreOggettoHardware
        ' Receives the two keys from the row's Tag and then the columns of the query result. Every
        ' later cell write and every lookup call reads its values from this object.
        Dim OggettoHardware As OggettoHardware302

        ' Passed to LeggiDescrizionePostazione301 and read right after the call to choose between
        ' the plain and the container workstation icon. The workstation column and the
        ' owner-workstation column both pass this same variable.
        Dim SwPostazioneContenitore As Boolean = False
        ' Shared text buffer for every lookup column. It is reset to an empty string before each
        ' LeggiDescrizione call and then copied into the cell's Testo, whether the call returns
        ' True or False.
        Dim StringaLocazione As String = ""

        ' Column position in the result set. The reads follow the SELECT list exactly, so Indice
        ' runs from 0 for DescrizioneOrganizzazione to 72 for NoteFlag3Hardware.
        Dim Indice As Short

        'L'indice della riga passato come parametro DEVE essere compreso tra 0 e
        'il numero di righe dell'elemento GrigliaDati meno 1. Tutti gli accessi
        'alle righe devono rispettare questo vincolo.
        If NumeroRiga < 0 Or NumeroRiga >= Me.GrigliaDatiVB.Rows.Count Then _
            Exit Sub


        'Legge la chiave dell'hardware indicata sulla riga.
        PuntatoreOggettoHardware = CType(GrigliaDatiVB.Rows(NumeroRiga).Tag, _
            StoredProcedures.PuntatoreOggettoHardware)
        ' The keys are copied from the Tag before any database access. The query parameters and
        ' every later lookup therefore use the pair stored on the grid row when it was loaded.
        OggettoHardware.SIDOrganizzazione = PuntatoreOggettoHardware.SIDOrganizzazione
        OggettoHardware.SIDHardware = PuntatoreOggettoHardware.SIDHardware


        'Legge i dati dell'hardware.
        ConnessioneSQL = New SqlConnection( _
                            MioSP.StringaConnessione(Me.NomeServer_internal, Me.NomeDataBase_internal))


        ' A failed open only sets SwErrore. The query and the update of the grid cells after this
        ' block are then skipped.
        Try
            ConnessioneSQL.Open()
        Catch ExceptionConnessioneSQL As Exception
            SwErrore = True
            ExceptionConnessioneSQL.Message.ToString()
        End Try

        ' When the open or the query fails the row keeps its cells. When no row matches, the
        ' display code below runs with only the two keys taken from the row's Tag.
        If SwErrore = False Then

            ' The SELECT list is read strictly by position. Adding, removing or reordering a
            ' column here means changing the matching getter, its type and every Indice step that
            ' follows it. The list yields 73 columns, numbered 0 to 72.
            FiltroSP = "Select Organizzazioni.DescrizioneOrganizzazione, "
            FiltroSP = FiltroSP + " Postazioni.SIDArea, Postazioni.SIDSito,"
            FiltroSP = FiltroSP + " Postazioni.SIDBuilding, Postazioni.SIDPiano, Postazioni.SIDRoom,"
            FiltroSP = FiltroSP + " Hardware.SIDPostazione,"
            FiltroSP = FiltroSP + " Hardware.SIDTipoHardware, Hardware.SIDProduttoreHardware, Hardware.SIDModelloHardware,"
            FiltroSP = FiltroSP + " Hardware.EreditaProprietarioDaPostazione, Hardware.EreditaCentriCostoDaProprietario, Hardware.SIDPostazioneProprietario,"
            FiltroSP = FiltroSP + " Hardware.SIDCentroCosto, Hardware.SIDCentroSubCosto, Hardware.SIDCentroSubSubCosto,"
            FiltroSP = FiltroSP + " Hardware.SIDContratto, Hardware.SIDPriorità, Hardware.SIDCopertura,"
            FiltroSP = FiltroSP + " Hardware.SIDFornitore, Hardware.SIDGruppoSupporto,"
            FiltroSP = FiltroSP + " Hardware.NumeroBolla, Hardware.DataBolla, Hardware.DataDecorrenzaGaranzia,"
            FiltroSP = FiltroSP + " Hardware.DurataGaranziaMesi, Hardware.DescrizioneHardware,"
            FiltroSP = FiltroSP + " Hardware.DataUltimoAggiornamentoAutomatico, "
            FiltroSP = FiltroSP + " Hardware.AttivaAggiornamentoAutomatico, Hardware.AttivaAssistenzaHardware,"
            FiltroSP = FiltroSP + " Hardware.NomeNetBIOS, Hardware.DataUltimaLogin, Hardware.LoginUtente,"
            FiltroSP = FiltroSP + " Hardware.NomeUtente, Hardware.DominioWorkgroup, Hardware.NomeSistemaOperativo,"
            FiltroSP = FiltroSP + " Hardware.VersioneSistemaOperativo, Hardware.ServicePackSistemaOperativo,"
            FiltroSP = FiltroSP + " Hardware.LinguaSistemaOperativo, Hardware.RAM, Hardware.TipoCPU,"
            FiltroSP = FiltroSP + " Hardware.NumeroCPU, Hardware.NumeroCore, Hardware.NumeroVCPU,"
            FiltroSP = FiltroSP + " Hardware.VelocitàCPU, Hardware.IndirizzoMAC, Hardware.IndirizzoIPv4, Hardware.IndirizzoIPv6,"
            FiltroSP = FiltroSP + " Hardware.Matricola, Hardware.SerialNumber, Hardware.VersioneBIOS, Hardware.DataBIOS,"
            FiltroSP = FiltroSP + " Hardware.PasswordBIOS, Hardware.Note,"
            ' suser_sname turns the stored operator SID into a login name. The read of this column
            ' at position 53 is wrapped in a Try, so a value that cannot be read as a string is
            ' shown as ---\--- instead.
            FiltroSP = FiltroSP + " suser_sname(Hardware.SIDOperatoreModifica),"
            ' Position 55 is the result of dbo.FNWarrantyExpiration for the same two keys. It
            ' fills DataScadenzaGaranzia, a computed expiry date rather than a stored Hardware
            ' column, and only the expiry column displays it.
            FiltroSP = FiltroSP + " Hardware.DataModifica, dbo.FNWarrantyExpiration(Hardware.SIDOrganizzazione, Hardware.SIDHardware),"
            FiltroSP = FiltroSP + " Hardware.MatricolaRilevata, Hardware.SerialNumberRilevato, Hardware.UUID, Hardware.UUIDRilevato,"
            FiltroSP = FiltroSP + " Hardware.DescrizioneProduttoreRilevata, Hardware.DescrizioneModelloRilevata,"
            FiltroSP = FiltroSP + " suser_sname(Hardware.SIDOperatoreCreazione), Hardware.DataCreazione,"
            FiltroSP = FiltroSP + " Hardware.IMEI, Hardware.PUK, Hardware.MSISDN,"
            FiltroSP = FiltroSP + " Hardware.SIDFlag1Hardware, Hardware.NoteFlag1Hardware,"
            FiltroSP = FiltroSP + " Hardware.SIDFlag2Hardware, Hardware.NoteFlag2Hardware,"
            FiltroSP = FiltroSP + " Hardware.SIDFlag3Hardware, Hardware.NoteFlag3Hardware"
            FiltroSP = FiltroSP + " from Hardware"
            ' Both joins are inner joins. A Hardware row whose organization row or workstation row
            ' is missing therefore returns nothing, exactly as an unknown hardware key would.
            FiltroSP = FiltroSP + " inner join Organizzazioni"
            FiltroSP = FiltroSP + "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
            FiltroSP = FiltroSP + " inner join Postazioni"
            FiltroSP = FiltroSP + "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
            FiltroSP = FiltroSP + "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
            ' Only the two keys are sent as parameters. The rest of the statement is fixed text,
            ' so the query string never depends on data from the grid.
            FiltroSP = FiltroSP + " where Hardware.SIDOrganizzazione = @SIDOrganizzazione"
            FiltroSP = FiltroSP + "   and Hardware.SIDHardware = @SIDHardware"

            Comando = New SqlCommand(FiltroSP, ConnessioneSQL)
            ' AddWithValue infers the SQL type from the .NET value. The Guid keys therefore go out
            ' as uniqueidentifier parameters, matching the SID columns that the reader later reads
            ' with GetGuid.
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", OggettoHardware.SIDOrganizzazione)
            Comando.Parameters.AddWithValue("@SIDHardware", OggettoHardware.SIDHardware)

            Try
                ' A failure here sets SwErrore, leaves the reader as Nothing and skips the read
                ' block. The connection is still closed afterwards, because that Close sits
                ' outside the inner check.
                Reader = Comando.ExecuteReader()
            Catch ExceptionReader As Exception
                SwErrore = True
                ExceptionReader.Message.ToString()
            End Try

            If SwErrore = False Then

                ' Only the first row is consumed. The two key filters are expected to match a
                ' single hardware record, and any further row would be ignored.
                With Reader
                    'scrive i dati dell'HD scelto.
                    If .HasRows Then

                        'legge i dati prendendoli dalle singole colonne della query.
                        .Read()

                        ' Every read is followed by Indice += 1, so each getter must stay paired
                        ' with its own increment. Dropping one shifts every later field onto the
                        ' wrong column, which usually ends in a cast error from the next typed
                        ' getter.
                        Indice = 0


                        ' Strings are trimmed as they are read. Trailing spaces in the stored
                        ' values therefore never reach the grid or the stored-versus-detected
                        ' comparisons made later.
                        OggettoHardware.DescrizioneOrganizzazione = _
                            .GetString(Indice).Trim
                        Indice += CType(1S, Short)

                        ' SqlDataReader typed getters do no conversion and throw on NULL. Each
                        ' GUID column read without a Try must therefore hold a non-null
                        ' uniqueidentifier, and an exception from one of these reads leaves the
                        ' method.
                        OggettoHardware.SIDArea = .GetGuid(Indice)
                        Indice += CType(1S, Short)

                        OggettoHardware.SIDSito = .GetGuid(Indice)
                        Indice += CType(1S, Short)

                        OggettoHardware.SIDBuilding = .GetGuid(Indice)
                        Indice += CType(1S, Short)

                        OggettoHardware.SIDPiano = .GetGuid(Indice)
                        Indice += CType(1S, Short)

                        OggettoHardware.SIDRoom = .GetGuid(Indice)
                        Indice += CType(1S, Short)

                        OggettoHardware.SIDPostazione = .GetGuid(Indice)
                        Indice += CType(1S, Short)

                        OggettoHardware.SIDTipoHardware = .GetGuid(Indice)
                        Indice += CType(1S, Short)

                        OggettoHardware.SIDProduttoreHardware = .GetGuid(Indice)
                        Indice += CType(1S, Short)

                        OggettoHardware.SIDModelloHardware = .GetGuid(Indice)
                        Indice += CType(1S, Short)

                        ' GetBoolean expects a bit column. Both inheritance flags are only copied
                        ' to their own grid columns later and take no part in choosing icons or
                        ' descriptions.
                        OggettoHardware.EreditaProprietarioDaPostazione = _
                            .GetBoolean(Indice)
                        Indice += CType(1S, Short)

                        OggettoHardware.EreditaCentriCostoDaProprietario = _
                           .GetBoolean(Indice)
                        Indice += CType(1S, Short)

                        OggettoHardware.SIDPostazioneProprietario = .GetGuid(Indice)
                        Indice += CType(1S, Short)

                        OggettoHardware.SIDCentroCosto = .GetGuid(Indice)
                        Indice += CType(1S, Short)

                        OggettoHardware.SIDCentroSubCosto = .GetGuid(Indice)
                        Indice += CType(1S, Short)

                        OggettoHardware.SIDCentroSubSubCosto = .GetGuid(Indice)
                        Indice += CType(1S, Short)

                        OggettoHardware.SIDContratto = .GetGuid(Indice)
                        Indice += CType(1S, Short)

                        OggettoHardware.SIDPriorità = .GetGuid(Indice)
                        Indice += CType(1S, Short)

                        OggettoHardware.SIDCopertura = .GetGuid(Indice)
                        Indice += CType(1S, Short)

                        OggettoHardware.SIDFornitore = .GetGuid(Indice)
                        Indice += CType(1S, Short)

                        OggettoHardware.SIDGruppoSupporto = .GetGuid(Indice)
                        Indice += CType(1S, Short)

                        ' NumeroBolla is written as read to its cell. Unlike the dates that
                        ' follow, a blank number still overwrites the cell, showing it empty.
                        OggettoHardware.NumeroBolla = .GetString(Indice).Trim
                        Indice += CType(1S, Short)

                        ' DataBolla and DataDecorrenzaGaranzia have no fallback here. The display
                        ' code skips them only when they equal ModuloInizio.DATA_DUMMY, so that
                        ' value can only come from the stored data.
                        OggettoHardware.DataBolla = .GetDateTime(Indice)
                        Indice += CType(1S, Short)

                        OggettoHardware.DataDecorrenzaGaranzia = .GetDateTime(Indice)
                        Indice += CType(1S, Short)

                        ' GetByte requires a tinyint column, so DurataGaranziaMesi is limited to
                        ' 0..255 months. A wider SQL type would throw an invalid cast at this
                        ' read.
                        OggettoHardware.DurataGaranziaMesi = .GetByte(Indice)
                        Indice += CType(1S, Short)

                        OggettoHardware.DescrizioneHardware = .GetString(Indice).Trim
                        Indice += CType(1S, Short)

                        ' One of four reads with a fallback. When the value cannot be read as a
                        ' date, for instance a NULL, DATA_DUMMY is stored instead, and the display
                        ' code then leaves the matching cell untouched.
                        Try
                            OggettoHardware.DataUltimoAggiornamentoAutomatico = _
                                .GetDateTime(Indice)
                        Catch ex As Exception
                            OggettoHardware.DataUltimoAggiornamentoAutomatico = ModuloInizio.DATA_DUMMY
                        End Try
                        Indice += CType(1S, Short)

                        OggettoHardware.AttivaAggiornamentoAutomatico = _
                            .GetBoolean(Indice)
                        Indice += CType(1S, Short)

                        OggettoHardware.AttivaAssistenzaHardware = _
                            .GetBoolean(Indice)
                        Indice += CType(1S, Short)

                        OggettoHardware.NomeNetBIOS = _
                            .GetString(Indice).Trim
                        Indice += CType(1S, Short)

                        ' Same fallback as the automatic-update date. An unreadable last-login
                        ' date becomes DATA_DUMMY, which later suppresses the write to the
                        ' DATA_ULTIMA_LOGIN cell.
                        Try
                            OggettoHardware.DataUltimaLogin = .GetDateTime(Indice)
                        Catch ex As Exception
                            OggettoHardware.DataUltimaLogin = ModuloInizio.DATA_DUMMY
                        End Try
                        Indice += CType(1S, Short)

                        OggettoHardware.LoginUtente = .GetString(Indice).Trim
                        Indice += CType(1S, Short)

                        OggettoHardware.NomeUtente = .GetString(Indice).Trim
                        Indice += CType(1S, Short)

                        OggettoHardware.DominioWorkgroup = _
                            .GetString(Indice).Trim
                        Indice += CType(1S, Short)

                        OggettoHardware.NomeSistemaOperativo = _
                            .GetString(Indice).Trim
                        Indice += CType(1S, Short)

                        OggettoHardware.VersioneSistemaOperativo = _
                            .GetString(Indice).Trim
                        Indice += CType(1S, Short)

                        OggettoHardware.ServicePackSistemaOperativo = _
                            .GetString(Indice).Trim
                        Indice += CType(1S, Short)

                        OggettoHardware.LinguaSistemaOperativo = _
                            .GetString(Indice).Trim
                        Indice += CType(1S, Short)

                        ' GetInt64 requires a bigint column. The value goes into the RAM cell as
                        ' read, with no unit conversion.
                        OggettoHardware.RAM = .GetInt64(Indice)
                        Indice += CType(1S, Short)

                        OggettoHardware.TipoCPU = .GetString(Indice).Trim
                        Indice += CType(1S, Short)

                        ' The four CPU counters use GetInt16, so those columns must be smallint.
                        ' NumeroCore and NumeroVCPU are read here but written only in the last two
                        ' column blocks of the method.
                        OggettoHardware.NumeroCPU = .GetInt16(Indice)
                        Indice += CType(1S, Short)

                        OggettoHardware.NumeroCore = .GetInt16(Indice)
                        Indice += CType(1S, Short)

                        OggettoHardware.NumeroVCPU = .GetInt16(Indice)
                        Indice += CType(1S, Short)

                        OggettoHardware.VelocitàCPU = .GetInt16(Indice)
                        Indice += CType(1S, Short)

                        OggettoHardware.IndirizzoMAC = .GetString(Indice).Trim
                        Indice += CType(1S, Short)

                        OggettoHardware.IndirizzoIPv4 = .GetString(Indice).Trim
                        Indice += CType(1S, Short)

                        OggettoHardware.IndirizzoIPv6 = .GetString(Indice).Trim
                        Indice += CType(1S, Short)

                        OggettoHardware.Matricola = .GetString(Indice).Trim
                        Indice += CType(1S, Short)

                        OggettoHardware.SerialNumber = .GetString(Indice).Trim
                        Indice += CType(1S, Short)

                        OggettoHardware.VersioneBIOS = .GetString(Indice).Trim
                        Indice += CType(1S, Short)

                        ' DataBIOS is read without a fallback but, like the other stored dates, is
                        ' not displayed when it equals DATA_DUMMY.
                        OggettoHardware.DataBIOS = .GetDateTime(Indice)
                        Indice += CType(1S, Short)

                        OggettoHardware.PasswordBIOS = .GetString(Indice).Trim
                        Indice += CType(1S, Short)

                        OggettoHardware.Note = .GetString(Indice).Trim
                        Indice += CType(1S, Short)

                        ' Falls back to the literal ---\--- when the login name at position 53
                        ' cannot be read as a string. The column then shows that placeholder
                        ' instead of the method failing.
                        Try
                            OggettoHardware.LoginOperatoreModifica = _
                                .GetString(Indice).Trim
                        Catch ex As Exception
                            OggettoHardware.LoginOperatoreModifica = "---\---"
                        End Try
                        Indice += CType(1S, Short)

                        OggettoHardware.DataModifica = .GetDateTime(Indice)
                        Indice += CType(1S, Short)

                        ' The computed expiry is displayed only when DataDecorrenzaGaranzia is
                        ' set. It is also compared with today's date to choose the cell's colour.
                        OggettoHardware.DataScadenzaGaranzia = .GetDateTime(Indice)
                        Indice += CType(1S, Short)

                        OggettoHardware.MatricolaRilevata = .GetString(Indice).Trim
                        Indice += CType(1S, Short)

                        OggettoHardware.SerialNumberRilevato = .GetString(Indice).Trim
                        Indice += CType(1S, Short)

                        ' Both UUID values are read as Guids. The display code treats
                        ' ModuloInizio.GUID_NULLO as no UUID and compares the pair to flag a
                        ' mismatch in both UUID cells.
                        OggettoHardware.UUID = .GetGuid(Indice)
                        Indice += CType(1S, Short)

                        OggettoHardware.UUIDRilevato = .GetGuid(Indice)
                        Indice += CType(1S, Short)

                        OggettoHardware.DescrizioneProduttoreRilevata = _
                        .GetString(Indice).Trim
                        Indice += CType(1S, Short)

                        OggettoHardware.DescrizioneModelloRilevata = _
                        .GetString(Indice).Trim
                        Indice += CType(1S, Short)

                        ' Same placeholder fallback as the modification login, applied to the
                        ' creator login at position 62.
                        Try
                            OggettoHardware.LoginOperatoreCreazione = _
                                .GetString(Indice).Trim
                        Catch ex As Exception
                            OggettoHardware.LoginOperatoreCreazione = "---\---"
                        End Try
                        Indice += CType(1S, Short)

                        OggettoHardware.DataCreazione = .GetDateTime(Indice)
                        Indice += CType(1S, Short)

                        ' IMEI, PUK and MSISDN are plain strings that are trimmed and then copied
                        ' unchanged to their own columns.
                        OggettoHardware.IMEI = .GetString(Indice).Trim
                        Indice += CType(1S, Short)

                        OggettoHardware.PUK = .GetString(Indice).Trim
                        Indice += CType(1S, Short)

                        OggettoHardware.MSISDN = .GetString(Indice).Trim
                        Indice += CType(1S, Short)

                        ' Each of the three flags is a SID followed by its note. The SIDs feed the
                        ' LeggiDescrizioneFlag lookups, and the notes go straight into the
                        ' NOTE_FLAG cells.
                        OggettoHardware.SIDFlag1Hardware = .GetGuid(Indice)
                        Indice += CType(1S, Short)
                        OggettoHardware.NoteFlag1Hardware = .GetString(Indice).Trim
                        Indice += CType(1S, Short)
                        OggettoHardware.SIDFlag2Hardware = .GetGuid(Indice)
                        Indice += CType(1S, Short)
                        OggettoHardware.NoteFlag2Hardware = .GetString(Indice).Trim
                        Indice += CType(1S, Short)
                        OggettoHardware.SIDFlag3Hardware = .GetGuid(Indice)
                        Indice += CType(1S, Short)
                        ' Last column, at position 72. No increment follows because nothing else
                        ' is read.
                        OggettoHardware.NoteFlag3Hardware = .GetString(Indice).Trim
                    End If
                    ' The reader is closed inside the success branch, before the connection,
                    ' because only there was a reader actually created.
                    .Close()
                End With
            End If

            ' Runs whether or not ExecuteReader succeeded, so the connection is released before
            ' any cell is drawn. The lookup helpers used later receive server and database names,
            ' not this connection.
            ConnessioneSQL.Close()

        End If
        ' Only a failed open or a failed query stops here. The method has no return value, so a
        ' caller cannot tell that the row was left as it was.
        If SwErrore Then Exit Sub


        'Scrive i dati sulla riga.
        '*****************************
        'Descrizione e SID di primo livello + inline.
        With TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_ORGANIZZAZIONE)
            ' Cells are found by upper-casing NomeColonna, so each grid column name must be the
            ' upper-case form of its TabellaHardwareInterno name. The CType succeeds only if that
            ' column holds DataGridViewImageAndTextCell cells. The organization name needs no
            ' lookup, and this block sets no ForeColor or Font, so the cell keeps its existing
            ' style.
            If .SwMostraColonna Then
                'Legge il puntatore alla cella con l'icona da inserire.
                CellaIcona = CType(GrigliaDatiVB( _
                             GrigliaDatiVB.Columns(Strings.UCase(.NomeColonna)).Index, _
                             NumeroRiga), DataGridViewImageAndTextCell)

                'Scrive icona e stringa.
                CellaIcona.Immagine = Me.Icone_internal.ImageListDinamica.Images( _
                    Me.Icone_internal.IMMAGINE_ORGANIZZAZIONE)
                CellaIcona.Testo = OggettoHardware.DescrizioneOrganizzazione

            End If
        End With

        'Descrizione e SID di primo livello + inline.
        With TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_AREA)
            ' The six location columns share one three-way choice. A real area gets a database
            ' lookup. An area equal to GUID_SISTEMA gets the Carico entry when the workstation is
            ' GUID_POSTAZIONE_CARICO, and the Scarico entry otherwise.
            If .SwMostraColonna Then
                'Legge il puntatore alla cella con l'icona da inserire.
                CellaIcona = CType(GrigliaDatiVB( _
                             GrigliaDatiVB.Columns(Strings.UCase(.NomeColonna)).Index, _
                             NumeroRiga), DataGridViewImageAndTextCell)

                'Area normale.
                If OggettoHardware.SIDArea <> ModuloInizio.GUID_SISTEMA Then

                    'Scrive icona e stringa.
                    StringaLocazione = ""

                    ' The area description is looked up with the organization and area SIDs. True
                    ' draws IMMAGINE_AREA in black, False draws IMMAGINE_AREA_VIETATA in red, and
                    ' in both cases the text is whatever StringaLocazione holds after the call.
                    If LeggiDescrizioneArea(NomeServer_internal, _
                                            NomeDataBase_internal, _
                                            ConnectionTimeOut_internal, _
                                            StringaLocazione, _
                                            OggettoHardware.SIDOrganizzazione, _
                                            OggettoHardware.SIDArea) = True Then

                        ' Black is set explicitly because the cell style persists between
                        ' refreshes. The cell may otherwise still be red from an earlier failed
                        ' lookup or from the Scarico display.
                        CellaIcona.Style.ForeColor = Color.Black
                        CellaIcona.Immagine = Me.Icone_internal.ImageListDinamica.Images( _
                            Me.Icone_internal.IMMAGINE_AREA)

                        'Area vietata.
                    Else
                        CellaIcona.Style.ForeColor = Color.Red
                        CellaIcona.Immagine = Me.Icone_internal.ImageListDinamica.Images( _
                            Me.Icone_internal.IMMAGINE_AREA_VIETATA)
                    End If

                    ' StringaLocazione is emptied before each lookup. A helper that writes nothing
                    ' therefore leaves this cell blank instead of repeating the previous column's
                    ' text.
                    CellaIcona.Testo = StringaLocazione
                    ' FontStyle.Regular is zero, so OR-ing it keeps the grid's own style: an
                    ' Italic grid font stays Italic. The new font also removes a Bold left on the
                    ' cell by an earlier Carico or Scarico display.
                    CellaIcona.Style.Font = _
                        New System.Drawing.Font( _
                        GrigliaDatiVB.Font, _
                        GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)

                    'Area virtuale carico/scarico.
                ElseIf OggettoHardware.SIDPostazione = ModuloInizio.GUID_POSTAZIONE_CARICO Then

                    ' Reached only when the area is GUID_SISTEMA and the workstation equals
                    ' GUID_POSTAZIONE_CARICO. No lookup is made: the text comes from the Carico
                    ' resource, and Bold is OR-ed onto the grid style with green text.
                    CellaIcona.Immagine = Me.Icone_internal.ImageListDinamica.Images( _
                        Me.Icone_internal.IMMAGINE_CARICO)
                    CellaIcona.Testo = My.Resources.Carico

                    CellaIcona.Style.Font = _
                        New System.Drawing.Font( _
                        GrigliaDatiVB.Font, _
                        GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                    CellaIcona.Style.ForeColor = Color.Green

                    'Area virtuale scarico/rottamato/smaltito.
                Else

                    ' Any other record in the GUID_SISTEMA area, whatever its workstation, falls
                    ' here. It is shown with the Scarico resource text in bold red.
                    CellaIcona.Immagine = Me.Icone_internal.ImageListDinamica.Images( _
                        Me.Icone_internal.IMMAGINE_SCARICO)
                    CellaIcona.Testo = My.Resources.Scarico

                    CellaIcona.Style.Font = _
                        New System.Drawing.Font( _
                        GrigliaDatiVB.Font, _
                        GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                    CellaIcona.Style.ForeColor = Color.Red

                End If

            End If
        End With

        'Descrizione e SID di primo livello + inline.
        With TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_SITO)
            ' Same three-way choice as the area column. The site lookup also needs the area SID,
            ' because each location level is keyed by all of its parents.
            If .SwMostraColonna Then
                'Legge il puntatore alla cella con l'icona da inserire.
                CellaIcona = CType(GrigliaDatiVB( _
                             GrigliaDatiVB.Columns(Strings.UCase(.NomeColonna)).Index, _
                             NumeroRiga), DataGridViewImageAndTextCell)

                'Area normale.
                If OggettoHardware.SIDArea <> ModuloInizio.GUID_SISTEMA Then

                    'Scrive icona e stringa.
                    StringaLocazione = ""

                    ' Takes the organization, area and site SIDs. Each deeper location level adds
                    ' one key, up to six for the room.
                    If LeggiDescrizioneSito(NomeServer_internal, _
                                            NomeDataBase_internal, _
                                            ConnectionTimeOut_internal, _
                                            StringaLocazione, _
                                            OggettoHardware.SIDOrganizzazione, _
                                            OggettoHardware.SIDArea, _
                                            OggettoHardware.SIDSito) = True Then

                        CellaIcona.Style.ForeColor = Color.Black
                        CellaIcona.Immagine = _
                        Me.Icone_internal.ImageListDinamica.Images( _
                        Me.Icone_internal.IMMAGINE_SITO)

                    Else
                        CellaIcona.Style.ForeColor = Color.Red
                        CellaIcona.Immagine = _
                        Me.Icone_internal.ImageListDinamica.Images( _
                        Me.Icone_internal.IMMAGINE_SITO_VIETATO)

                    End If

                    CellaIcona.Testo = StringaLocazione

                    CellaIcona.Style.Font = _
                        New System.Drawing.Font( _
                        GrigliaDatiVB.Font, _
                        GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)

                    'Area virtuale carico/scarico.
                ElseIf OggettoHardware.SIDPostazione = ModuloInizio.GUID_POSTAZIONE_CARICO Then

                    CellaIcona.Immagine = Me.Icone_internal.ImageListDinamica.Images( _
                        Me.Icone_internal.IMMAGINE_CARICO)
                    CellaIcona.Testo = My.Resources.Carico

                    CellaIcona.Style.Font = _
                        New System.Drawing.Font( _
                        GrigliaDatiVB.Font, _
                        GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                    CellaIcona.Style.ForeColor = Color.Green

                    'Area virtuale scarico/rottamato/smaltito.
                Else

                    CellaIcona.Immagine = Me.Icone_internal.ImageListDinamica.Images( _
                        Me.Icone_internal.IMMAGINE_SCARICO)
                    CellaIcona.Testo = My.Resources.Scarico

                    CellaIcona.Style.Font = _
                        New System.Drawing.Font( _
                        GrigliaDatiVB.Font, _
                        GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                    CellaIcona.Style.ForeColor = Color.Red

                End If

            End If
        End With

        'Descrizione e SID di primo livello + inline.
        With TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_BUILDING)
            ' Building column. Same branch structure, with the building lookup keyed by the
            ' organization, area, site and building SIDs.
            If .SwMostraColonna Then
                'Legge il puntatore alla cella con l'icona da inserire.
                CellaIcona = CType(GrigliaDatiVB( _
                             GrigliaDatiVB.Columns(Strings.UCase(.NomeColonna)).Index, _
                             NumeroRiga), DataGridViewImageAndTextCell)

                'Area normale.
                If OggettoHardware.SIDArea <> ModuloInizio.GUID_SISTEMA Then

                    'Scrive icona e stringa.
                    StringaLocazione = ""

                    If LeggiDescrizioneBuilding(NomeServer_internal, _
                                                NomeDataBase_internal, _
                                                ConnectionTimeOut_internal, _
                                                StringaLocazione, _
                                                OggettoHardware.SIDOrganizzazione, _
                                                OggettoHardware.SIDArea, _
                                                OggettoHardware.SIDSito, _
                                                OggettoHardware.SIDBuilding) = True Then

                        CellaIcona.Style.ForeColor = Color.Black
                        CellaIcona.Immagine = _
                        Me.Icone_internal.ImageListDinamica.Images( _
                        Me.Icone_internal.IMMAGINE_BUILDING)

                    Else
                        CellaIcona.Style.ForeColor = Color.Red
                        CellaIcona.Immagine = _
                        Me.Icone_internal.ImageListDinamica.Images( _
                        Me.Icone_internal.IMMAGINE_BUILDING_VIETATO)

                    End If

                    CellaIcona.Testo = StringaLocazione

                    CellaIcona.Style.Font = _
                        New System.Drawing.Font( _
                        GrigliaDatiVB.Font, _
                        GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)

                    'Area virtuale carico/scarico.
                ElseIf OggettoHardware.SIDPostazione = ModuloInizio.GUID_POSTAZIONE_CARICO Then

                    CellaIcona.Immagine = Me.Icone_internal.ImageListDinamica.Images( _
                        Me.Icone_internal.IMMAGINE_CARICO)
                    CellaIcona.Testo = My.Resources.Carico

                    CellaIcona.Style.Font = _
                        New System.Drawing.Font( _
                        GrigliaDatiVB.Font, _
                        GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                    CellaIcona.Style.ForeColor = Color.Green

                    'Area virtuale scarico/rottamato/smaltito.
                Else

                    CellaIcona.Immagine = Me.Icone_internal.ImageListDinamica.Images( _
                        Me.Icone_internal.IMMAGINE_SCARICO)
                    CellaIcona.Testo = My.Resources.Scarico

                    CellaIcona.Style.Font = _
                        New System.Drawing.Font( _
                        GrigliaDatiVB.Font, _
                        GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                    CellaIcona.Style.ForeColor = Color.Red

                End If

            End If
        End With

        'Descrizione e SID di primo livello + inline.
        With TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_PIANO)
            ' Floor column, keyed by five SIDs. The virtual branches still test SIDArea and
            ' SIDPostazione, not SIDPiano.
            If .SwMostraColonna Then
                'Legge il puntatore alla cella con l'icona da inserire.
                CellaIcona = CType(GrigliaDatiVB( _
                             GrigliaDatiVB.Columns(Strings.UCase(.NomeColonna)).Index, _
                             NumeroRiga), DataGridViewImageAndTextCell)

                'Area normale.
                If OggettoHardware.SIDArea <> ModuloInizio.GUID_SISTEMA Then

                    'Scrive icona e stringa.
                    StringaLocazione = ""

                    If LeggiDescrizionePiano(NomeServer_internal, _
                                             NomeDataBase_internal, _
                                             ConnectionTimeOut_internal, _
                                             StringaLocazione, _
                                             OggettoHardware.SIDOrganizzazione, _
                                             OggettoHardware.SIDArea, _
                                             OggettoHardware.SIDSito, _
                                             OggettoHardware.SIDBuilding, _
                                             OggettoHardware.SIDPiano) = True Then

                        CellaIcona.Style.ForeColor = Color.Black
                        CellaIcona.Immagine = _
                        Me.Icone_internal.ImageListDinamica.Images( _
                        Me.Icone_internal.IMMAGINE_PIANO)

                    Else
                        CellaIcona.Style.ForeColor = Color.Red
                        CellaIcona.Immagine = _
                        Me.Icone_internal.ImageListDinamica.Images( _
                        Me.Icone_internal.IMMAGINE_PIANO_VIETATO)

                    End If

                    CellaIcona.Testo = StringaLocazione

                    CellaIcona.Style.Font = _
                        New System.Drawing.Font( _
                        GrigliaDatiVB.Font, _
                        GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)

                    'Area virtuale carico/scarico.
                ElseIf OggettoHardware.SIDPostazione = ModuloInizio.GUID_POSTAZIONE_CARICO Then

                    CellaIcona.Immagine = Me.Icone_internal.ImageListDinamica.Images( _
                        Me.Icone_internal.IMMAGINE_CARICO)
                    CellaIcona.Testo = My.Resources.Carico

                    CellaIcona.Style.Font = _
                        New System.Drawing.Font( _
                        GrigliaDatiVB.Font, _
                        GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                    CellaIcona.Style.ForeColor = Color.Green

                    'Area virtuale scarico/rottamato/smaltito.
                Else

                    CellaIcona.Immagine = Me.Icone_internal.ImageListDinamica.Images( _
                        Me.Icone_internal.IMMAGINE_SCARICO)
                    CellaIcona.Testo = My.Resources.Scarico

                    CellaIcona.Style.Font = _
                        New System.Drawing.Font( _
                        GrigliaDatiVB.Font, _
                        GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                    CellaIcona.Style.ForeColor = Color.Red

                End If

            End If
        End With

        'Descrizione e SID di primo livello + inline.
        With TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_ROOM)
            ' Room column, the deepest location level. Its lookup receives all six location keys.
            If .SwMostraColonna Then
                'Legge il puntatore alla cella con l'icona da inserire.
                CellaIcona = CType(GrigliaDatiVB( _
                             GrigliaDatiVB.Columns(Strings.UCase(.NomeColonna)).Index, _
                             NumeroRiga), DataGridViewImageAndTextCell)

                'Area normale.
                If OggettoHardware.SIDArea <> ModuloInizio.GUID_SISTEMA Then

                    'Scrive icona e stringa.
                    StringaLocazione = ""

                    If LeggiDescrizioneRoom(NomeServer_internal, _
                                            NomeDataBase_internal, _
                                            ConnectionTimeOut_internal, _
                                            StringaLocazione, _
                                            OggettoHardware.SIDOrganizzazione, _
                                            OggettoHardware.SIDArea, _
                                            OggettoHardware.SIDSito, _
                                            OggettoHardware.SIDBuilding, _
                                            OggettoHardware.SIDPiano, _
                                            OggettoHardware.SIDRoom) = True Then

                        CellaIcona.Style.ForeColor = Color.Black
                        CellaIcona.Immagine = _
                        Me.Icone_internal.ImageListDinamica.Images( _
                        Me.Icone_internal.IMMAGINE_ROOM)

                    Else
                        CellaIcona.Style.ForeColor = Color.Red
                        CellaIcona.Immagine = _
                        Me.Icone_internal.ImageListDinamica.Images( _
                        Me.Icone_internal.IMMAGINE_ROOM_VIETATA)

                    End If

                    CellaIcona.Testo = StringaLocazione

                    CellaIcona.Style.Font = _
                        New System.Drawing.Font( _
                        GrigliaDatiVB.Font, _
                        GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)

                    'Area virtuale carico/scarico.
                ElseIf OggettoHardware.SIDPostazione = ModuloInizio.GUID_POSTAZIONE_CARICO Then

                    CellaIcona.Immagine = Me.Icone_internal.ImageListDinamica.Images( _
                        Me.Icone_internal.IMMAGINE_CARICO)
                    CellaIcona.Testo = My.Resources.Carico

                    CellaIcona.Style.Font = _
                        New System.Drawing.Font( _
                        GrigliaDatiVB.Font, _
                        GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                    CellaIcona.Style.ForeColor = Color.Green

                    'Area virtuale scarico/rottamato/smaltito.
                Else

                    CellaIcona.Immagine = Me.Icone_internal.ImageListDinamica.Images( _
                        Me.Icone_internal.IMMAGINE_SCARICO)
                    CellaIcona.Testo = My.Resources.Scarico

                    CellaIcona.Style.Font = _
                        New System.Drawing.Font( _
                        GrigliaDatiVB.Font, _
                        GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                    CellaIcona.Style.ForeColor = Color.Red

                End If

            End If
        End With

        '24 Agosto 2009: nuova gestione del carico/scarico.
        'Postazione e icone
        '*****************************
        'Descrizione e SID di primo livello + inline.
        With TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_POSTAZIONE)
            ' The workstation column applies the same GUID_SISTEMA test to SIDArea rather than to
            ' SIDPostazione. A real area therefore gets a lookup even when the workstation SID
            ' equals GUID_POSTAZIONE_CARICO.
            If .SwMostraColonna Then
                'Legge il puntatore alla cella con l'icona da inserire.
                CellaIcona = CType(GrigliaDatiVB( _
                             GrigliaDatiVB.Columns(Strings.UCase(.NomeColonna)).Index, _
                             NumeroRiga), DataGridViewImageAndTextCell)

                'Postazione normale.
                If OggettoHardware.SIDArea <> ModuloInizio.GUID_SISTEMA Then

                    'Non devo visualizzare icone per iscritti e/oo variazioni
                    'anagrafica. La procedura FunzioniTabelle.LeggiDescrizione
                    'esce in anticipo senza output delle strighe, a meno che non
                    'sia specificato il valore GF_ELENCO_SOLO_POSTAZIONI_NON_CONTENITORI
                    'in SwLeggiAnagraficaManager. In ogni caso, lo status viene comunque
                    'aggiornato, quindi posso sfruttarlo per vedere se l'utente
                    'è un iscritto o meno. Basta quindi cambairgli quando serve.
                    'La variable SwPostazioneContenitore la utilizzo per ottenerlo qui.
                    StringaLocazione = ""

                    ' Besides the text buffer, this helper receives SwPostazioneContenitore. The
                    ' value the flag holds after the call chooses IMMAGINE_POSTAZIONE_CONTENITORE
                    ' over IMMAGINE_POSTAZIONE, but only when the lookup returns True.
                    If LeggiDescrizionePostazione301(NomeServer_internal, _
                                                   NomeDataBase_internal, _
                                                   ConnectionTimeOut_internal, _
                                                   SwPostazioneContenitore, _
                                                   StringaLocazione, _
                                                   OggettoHardware.SIDOrganizzazione, _
                                                   OggettoHardware.SIDPostazione) = True Then

                        CellaIcona.Style.ForeColor = Color.Black
                        ' The container flag changes only the icon. Text, colour and font are the
                        ' same for both kinds of workstation.
                        If SwPostazioneContenitore = False Then
                            CellaIcona.Immagine = _
                                Me.Icone_internal.ImageListDinamica.Images( _
                                    Me.Icone_internal.IMMAGINE_POSTAZIONE)
                        Else
                            CellaIcona.Immagine = _
                                Me.Icone_internal.ImageListDinamica.Images( _
                                    Me.Icone_internal.IMMAGINE_POSTAZIONE_CONTENITORE)
                        End If


                    Else
                        ' A failed workstation lookup does not read the container flag and shows
                        ' IMMAGINE_POSTAZIONE_VIETATA in red.
                        CellaIcona.Style.ForeColor = Color.Red
                        CellaIcona.Immagine = _
                        Me.Icone_internal.ImageListDinamica.Images( _
                        Me.Icone_internal.IMMAGINE_POSTAZIONE_VIETATA)

                    End If

                    CellaIcona.Testo = StringaLocazione

                    CellaIcona.Style.Font = _
                        New System.Drawing.Font( _
                        GrigliaDatiVB.Font, _
                        GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)

                    'Postazione virtuale carico/scarico.
                ElseIf OggettoHardware.SIDPostazione = ModuloInizio.GUID_POSTAZIONE_CARICO Then

                    CellaIcona.Immagine = Me.Icone_internal.ImageListDinamica.Images( _
                        Me.Icone_internal.IMMAGINE_CARICO)
                    CellaIcona.Testo = My.Resources.Carico

                    CellaIcona.Style.Font = _
                        New System.Drawing.Font( _
                        GrigliaDatiVB.Font, _
                        GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                    CellaIcona.Style.ForeColor = Color.Green

                    'Postazione virtuale scarico/rottamato/smaltito.
                Else

                    CellaIcona.Immagine = Me.Icone_internal.ImageListDinamica.Images( _
                        Me.Icone_internal.IMMAGINE_SCARICO)
                    CellaIcona.Testo = My.Resources.Scarico

                    CellaIcona.Style.Font = _
                        New System.Drawing.Font( _
                        GrigliaDatiVB.Font, _
                        GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                    CellaIcona.Style.ForeColor = Color.Red

                End If

            End If
        End With

        'Descrizione e SID di primo livello + inline.
        With TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_HARDWARE_ESTESA)
            ' The extended description is produced by Icone_internal itself.
            ' GeneraStringaEstesaDescrizioneOggettoHardware runs first with the two keys, and the
            ' text is then taken from Icone_internal.StringaHardwareCorrente, so the call must
            ' stay before that read.
            If .SwMostraColonna Then

                'La tabella è indicizzata in base al SID della postazione. Per cui, la
                'stringa estesa viene generata prima della scrittura della tabella, in modo
                'da trovare il SID nella tabella stessa.
                Icone_internal.GeneraStringaEstesaDescrizioneOggettoHardware( _
                    NomeServer_internal, _
                    NomeDataBase_internal, _
                    OggettoHardware.SIDOrganizzazione, _
                    OggettoHardware.SIDHardware)

                'Prende il puntatore alla cella corrente (la scrittura
                'della colonna MIA deve essersi conclusa con successo).
                CellaIcona = CType(GrigliaDatiVB( _
                             GrigliaDatiVB.Columns(Strings.UCase(.NomeColonna)).Index, _
                             NumeroRiga), DataGridViewImageAndTextCell)


                'Legge icona e stringa dalla tabella indicizzta in base al tipo di
                'hardware. Legge dalle tabelle dell'interfaccia grafica. Se non
                'le trovate le cerca nel database.
                CellaIcona.Immagine = Me.Icone_internal.ImageListDinamica.Images( _
                                        Me.Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware( _
                                        NomeServer_internal, _
                                        NomeDataBase_internal, _
                                        OggettoHardware.SIDOrganizzazione, _
                                        OggettoHardware.SIDTipoHardware))

                ' This column has no failure branch and sets neither ForeColor nor Font, so
                ' nothing here colours it red or resets its style.
                CellaIcona.Testo = Me.Icone_internal.StringaHardwareCorrente

            End If
        End With


        '*****************************
        'Descrizione e SID di primo livello + inline.
        With TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_TIPO_HARDWARE)
            ' Type column. On success the icon comes from CodiceIconaDinamicaPerSIDTipoHardware,
            ' whose result selects the ImageListDinamica entry. On failure the generic
            ' IMMAGINE_ICONA_IGNOTO_VIETATO icon is drawn in red.
            If .SwMostraColonna Then
                'Legge il puntatore alla cella con l'icona da inserire.
                CellaIcona = CType(GrigliaDatiVB( _
                             GrigliaDatiVB.Columns(Strings.UCase(.NomeColonna)).Index, _
                             NumeroRiga), DataGridViewImageAndTextCell)

                'Scrive icona e stringa.
                StringaLocazione = ""

                If LeggiDescrizioneTipoHardware(NomeServer_internal, _
                                                NomeDataBase_internal, _
                                                ConnectionTimeOut_internal, _
                                                StringaLocazione, _
                                                OggettoHardware.SIDOrganizzazione, _
                                                OggettoHardware.SIDTipoHardware) = True Then


                    CellaIcona.Style.ForeColor = Color.Black
                    ' The same dynamic-icon call is made for the extended-description, type,
                    ' producer and model columns, each time with the record's SIDTipoHardware.
                    CellaIcona.Immagine = Me.Icone_internal.ImageListDinamica.Images( _
                                        Me.Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware( _
                                        NomeServer_internal, _
                                        NomeDataBase_internal, _
                                        OggettoHardware.SIDOrganizzazione, _
                                        OggettoHardware.SIDTipoHardware))

                Else

                    ' A failed type lookup does not call the dynamic icon code at all, so an
                    ' unresolved type never reaches CodiceIconaDinamicaPerSIDTipoHardware from
                    ' this column.
                    CellaIcona.Style.ForeColor = Color.Red
                    CellaIcona.Immagine = Me.Icone_internal.ImageListDinamica.Images( _
                                Me.Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
                End If
                CellaIcona.Testo = StringaLocazione

                CellaIcona.Style.Font = _
                    New System.Drawing.Font( _
                    GrigliaDatiVB.Font, _
                    GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)

            End If
        End With

        'Descrizione e SID di primo livello + inline.
        With TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_PRODUTTORE_HARDWARE)
            ' The producer lookup is keyed by the organization, type and producer SIDs. Its icon
            ' on success is still chosen by hardware type, as in the type column.
            If .SwMostraColonna Then
                'Legge il puntatore alla cella con l'icona da inserire.
                CellaIcona = CType(GrigliaDatiVB( _
                             GrigliaDatiVB.Columns(Strings.UCase(.NomeColonna)).Index, _
                             NumeroRiga), DataGridViewImageAndTextCell)

                'Scrive icona e stringa.
                StringaLocazione = ""

                If LeggiDescrizioneProduttoreHardware(NomeServer_internal, _
                                                      NomeDataBase_internal, _
                                                      ConnectionTimeOut_internal, _
                                                      StringaLocazione, _
                                                      OggettoHardware.SIDOrganizzazione, _
                                                      OggettoHardware.SIDTipoHardware, _
                                                      OggettoHardware.SIDProduttoreHardware) = True Then

                    CellaIcona.Style.ForeColor = Color.Black
                    CellaIcona.Immagine = Me.Icone_internal.ImageListDinamica.Images( _
                                        Me.Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware( _
                                        NomeServer_internal, _
                                        NomeDataBase_internal, _
                                        OggettoHardware.SIDOrganizzazione, _
                                        OggettoHardware.SIDTipoHardware))

                Else

                    CellaIcona.Style.ForeColor = Color.Red
                    CellaIcona.Immagine = Me.Icone_internal.ImageListDinamica.Images( _
                                Me.Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)

                End If
                CellaIcona.Testo = StringaLocazione

                CellaIcona.Style.Font = _
                    New System.Drawing.Font( _
                    GrigliaDatiVB.Font, _
                    GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)

            End If
        End With

        'Descrizione e SID di primo livello + inline.
        With TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_MODELLO_HARDWARE)
            ' The model lookup adds the producer and model SIDs. The type, producer and model
            ' cells thus share one icon and differ only in text and colour.
            If .SwMostraColonna Then
                'Legge il puntatore alla cella con l'icona da inserire.
                CellaIcona = CType(GrigliaDatiVB( _
                             GrigliaDatiVB.Columns(Strings.UCase(.NomeColonna)).Index, _
                             NumeroRiga), DataGridViewImageAndTextCell)

                'Scrive icona e stringa.
                StringaLocazione = ""

                If LeggiDescrizioneModelloHardware(NomeServer_internal, _
                                                   NomeDataBase_internal, _
                                                   ConnectionTimeOut_internal, _
                                                   StringaLocazione, _
                                                   OggettoHardware.SIDOrganizzazione, _
                                                   OggettoHardware.SIDTipoHardware, _
                                                   OggettoHardware.SIDProduttoreHardware, _
                                                   OggettoHardware.SIDModelloHardware) = True Then

                    CellaIcona.Style.ForeColor = Color.Black
                    CellaIcona.Immagine = Me.Icone_internal.ImageListDinamica.Images( _
                                        Me.Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware( _
                                        NomeServer_internal, _
                                        NomeDataBase_internal, _
                                        OggettoHardware.SIDOrganizzazione, _
                                        OggettoHardware.SIDTipoHardware))

                Else

                    CellaIcona.Style.ForeColor = Color.Red
                    CellaIcona.Immagine = Me.Icone_internal.ImageListDinamica.Images( _
                                Me.Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)

                End If
                CellaIcona.Testo = StringaLocazione

                CellaIcona.Style.Font = _
                    New System.Drawing.Font( _
                    GrigliaDatiVB.Font, _
                    GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)

            End If
        End With

        '*****************************
        'Descrizione e SID di primo livello + inline.
        With TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_CENTRO_COSTO)
            ' Cost-centre chain: the first level needs only the centre SID, the second adds the
            ' sub-centre SID, and the third adds the sub-sub-centre SID. It mirrors the location
            ' columns but has no virtual branch.
            If .SwMostraColonna Then
                'Legge il puntatore alla cella con l'icona da inserire.
                CellaIcona = CType(GrigliaDatiVB( _
                             GrigliaDatiVB.Columns(Strings.UCase(.NomeColonna)).Index, _
                             NumeroRiga), DataGridViewImageAndTextCell)

                'Scrive icona e stringa.
                StringaLocazione = ""

                ' Keyed by the organization and cost-centre SIDs. The result picks
                ' IMMAGINE_CENTROCOSTO in black or IMMAGINE_CENTROCOSTO_VIETATO in red.
                If LeggiDescrizioneCentroCosto(NomeServer_internal, _
                                               NomeDataBase_internal, _
                                               ConnectionTimeOut_internal, _
                                               StringaLocazione, _
                                               OggettoHardware.SIDOrganizzazione, _
                                               OggettoHardware.SIDCentroCosto) = True Then


                    CellaIcona.Style.ForeColor = Color.Black
                    CellaIcona.Immagine = Me.Icone_internal.ImageListDinamica.Images( _
                                        Me.Icone_internal.IMMAGINE_CENTROCOSTO)

                Else

                    CellaIcona.Style.ForeColor = Color.Red
                    CellaIcona.Immagine = Me.Icone_internal.ImageListDinamica.Images( _
                                Me.Icone_internal.IMMAGINE_CENTROCOSTO_VIETATO)

                End If
                CellaIcona.Testo = StringaLocazione

                CellaIcona.Style.Font = _
                    New System.Drawing.Font( _
                    GrigliaDatiVB.Font, _
                    GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)

            End If
        End With

        'Descrizione e SID di primo livello + inline.
        With TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_CENTRO_SUB_COSTO)
            ' Sub-centre lookup, keyed by the parent cost centre and its own SID. A False result
            ' shows IMMAGINE_CENTROSUBCOSTO_VIETATO in red.
            If .SwMostraColonna Then
                'Legge il puntatore alla cella con l'icona da inserire.
                CellaIcona = CType(GrigliaDatiVB( _
                             GrigliaDatiVB.Columns(Strings.UCase(.NomeColonna)).Index, _
                             NumeroRiga), DataGridViewImageAndTextCell)

                'Scrive icona e stringa.
                StringaLocazione = ""

                If LeggiDescrizioneCentroSubCosto(NomeServer_internal, _
                                                  NomeDataBase_internal, _
                                                  ConnectionTimeOut_internal, _
                                                  StringaLocazione, _
                                                  OggettoHardware.SIDOrganizzazione, _
                                                  OggettoHardware.SIDCentroCosto, _
                                                  OggettoHardware.SIDCentroSubCosto) = True Then

                    CellaIcona.Style.ForeColor = Color.Black
                    CellaIcona.Immagine = Me.Icone_internal.ImageListDinamica.Images( _
                                        Me.Icone_internal.IMMAGINE_CENTROSUBCOSTO)

                Else

                    CellaIcona.Style.ForeColor = Color.Red
                    CellaIcona.Immagine = Me.Icone_internal.ImageListDinamica.Images( _
                                Me.Icone_internal.IMMAGINE_CENTROSUBCOSTO_VIETATO)

                End If
                CellaIcona.Testo = StringaLocazione

                CellaIcona.Style.Font = _
                    New System.Drawing.Font( _
                    GrigliaDatiVB.Font, _
                    GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)

            End If
        End With

        'Descrizione e SID di primo livello + inline.
        With TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_CENTRO_SUB_SUB_COSTO)
            ' Third level of the chain, keyed by all three cost-centre SIDs.
            If .SwMostraColonna Then
                'Legge il puntatore alla cella con l'icona da inserire.
                CellaIcona = CType(GrigliaDatiVB( _
                             GrigliaDatiVB.Columns(Strings.UCase(.NomeColonna)).Index, _
                             NumeroRiga), DataGridViewImageAndTextCell)

                'Scrive icona e stringa.
                StringaLocazione = ""

                If LeggiDescrizioneCentroSubSubCosto(NomeServer_internal, _
                                                     NomeDataBase_internal, _
                                                     ConnectionTimeOut_internal, _
                                                     StringaLocazione, _
                                                     OggettoHardware.SIDOrganizzazione, _
                                                     OggettoHardware.SIDCentroCosto, _
                                                     OggettoHardware.SIDCentroSubCosto, _
                                                     OggettoHardware.SIDCentroSubSubCosto) = True Then


                    CellaIcona.Style.ForeColor = Color.Black
                    CellaIcona.Immagine = Me.Icone_internal.ImageListDinamica.Images( _
                                        Me.Icone_internal.IMMAGINE_CENTROSUBSUBCOSTO)

                Else
                    CellaIcona.Style.ForeColor = Color.Red
                    CellaIcona.Immagine = Me.Icone_internal.ImageListDinamica.Images( _
                                Me.Icone_internal.IMMAGINE_CENTROSUBSUBCOSTO_VIETATO)

                End If
                CellaIcona.Testo = StringaLocazione

                CellaIcona.Style.Font = _
                    New System.Drawing.Font( _
                    GrigliaDatiVB.Font, _
                    GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)

            End If
        End With

        'Descrizione e SID di primo livello + inline.
        With TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_CONTRATTO)
            ' Contract column. Priority and coverage are looked up under this same SIDContratto,
            ' so the contract key affects all three cells.
            If .SwMostraColonna Then
                'Legge il puntatore alla cella con l'icona da inserire.
                CellaIcona = CType(GrigliaDatiVB( _
                             GrigliaDatiVB.Columns(Strings.UCase(.NomeColonna)).Index, _
                             NumeroRiga), DataGridViewImageAndTextCell)

                'Scrive icona e stringa.
                StringaLocazione = ""

                If LeggiDescrizioneContratto250(NomeServer_internal, _
                                                NomeDataBase_internal, _
                                                ConnectionTimeOut_internal, _
                                                StringaLocazione, _
                                                OggettoHardware.SIDOrganizzazione, _
                                                OggettoHardware.SIDContratto) = True Then

                    CellaIcona.Style.ForeColor = Color.Black
                    CellaIcona.Immagine = Me.Icone_internal.ImageListDinamica.Images( _
                                        Me.Icone_internal.IMMAGINE_CONTRATTO)

                Else
                    CellaIcona.Style.ForeColor = Color.Red
                    CellaIcona.Immagine = Me.Icone_internal.ImageListDinamica.Images( _
                                Me.Icone_internal.IMMAGINE_CONTRATTO_VIETATO)

                End If
                CellaIcona.Testo = StringaLocazione

                CellaIcona.Style.Font = _
                    New System.Drawing.Font( _
                    GrigliaDatiVB.Font, _
                    GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)

            End If
        End With

        'Descrizione e SID di primo livello + inline.
        With TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_PRIORITA)
            ' Priority is resolved within the contract: the helper gets SIDContratto together with
            ' SIDPriorità.
            If .SwMostraColonna Then
                'Legge il puntatore alla cella con l'icona da inserire.
                CellaIcona = CType(GrigliaDatiVB( _
                             GrigliaDatiVB.Columns(Strings.UCase(.NomeColonna)).Index, _
                             NumeroRiga), DataGridViewImageAndTextCell)

                'Scrive icona e stringa.
                StringaLocazione = ""

                If LeggiDescrizionePriorità250(NomeServer_internal, _
                                               NomeDataBase_internal, _
                                               ConnectionTimeOut_internal, _
                                               StringaLocazione, _
                                               OggettoHardware.SIDOrganizzazione, _
                                               OggettoHardware.SIDContratto, _
                                               OggettoHardware.SIDPriorità) = True Then

                    CellaIcona.Style.ForeColor = Color.Black
                    CellaIcona.Immagine = Me.Icone_internal.ImageListDinamica.Images( _
                                        Me.Icone_internal.IMMAGINE_PRIORITA)

                Else

                    CellaIcona.Style.ForeColor = Color.Red
                    CellaIcona.Immagine = Me.Icone_internal.ImageListDinamica.Images( _
                                Me.Icone_internal.IMMAGINE_PRIORITA_VIETATA)

                End If
                CellaIcona.Testo = StringaLocazione

                CellaIcona.Style.Font = _
                    New System.Drawing.Font( _
                    GrigliaDatiVB.Font, _
                    GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)

            End If
        End With

        'Descrizione e SID di primo livello + inline.
        With TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_COPERTURA)
            ' Coverage, like priority, is looked up under the record's SIDContratto.
            If .SwMostraColonna Then
                'Legge il puntatore alla cella con l'icona da inserire.
                CellaIcona = CType(GrigliaDatiVB( _
                             GrigliaDatiVB.Columns(Strings.UCase(.NomeColonna)).Index, _
                             NumeroRiga), DataGridViewImageAndTextCell)

                'Scrive icona e stringa.
                StringaLocazione = ""

                If LeggiDescrizioneCopertura250(NomeServer_internal, _
                                                NomeDataBase_internal, _
                                                ConnectionTimeOut_internal, _
                                                StringaLocazione, _
                                                OggettoHardware.SIDOrganizzazione, _
                                                OggettoHardware.SIDContratto, _
                                                OggettoHardware.SIDCopertura) = True Then

                    CellaIcona.Style.ForeColor = Color.Black
                    CellaIcona.Immagine = Me.Icone_internal.ImageListDinamica.Images( _
                                        Me.Icone_internal.IMMAGINE_COPERTURA)

                Else
                    CellaIcona.Style.ForeColor = Color.Red
                    CellaIcona.Immagine = Me.Icone_internal.ImageListDinamica.Images( _
                                Me.Icone_internal.IMMAGINE_COPERTURA_VIETATA)

                End If
                CellaIcona.Testo = StringaLocazione

                CellaIcona.Style.Font = _
                    New System.Drawing.Font( _
                    GrigliaDatiVB.Font, _
                    GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)

            End If
        End With

        'Descrizione e SID di primo livello + inline.
        With TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_FORNITORE_ACQUISTO)
            ' Supplier lookup, keyed only by the organization and supplier SIDs.
            If .SwMostraColonna Then
                'Legge il puntatore alla cella con l'icona da inserire.
                CellaIcona = CType(GrigliaDatiVB( _
                             GrigliaDatiVB.Columns(Strings.UCase(.NomeColonna)).Index, _
                             NumeroRiga), DataGridViewImageAndTextCell)

                'Scrive icona e stringa.
                StringaLocazione = ""

                If LeggiDescrizioneFornitore(NomeServer_internal, _
                                                NomeDataBase_internal, _
                                                ConnectionTimeOut_internal, _
                                                StringaLocazione, _
                                                OggettoHardware.SIDOrganizzazione, _
                                                OggettoHardware.SIDFornitore) = True Then

                    CellaIcona.Style.ForeColor = Color.Black
                    CellaIcona.Immagine = Me.Icone_internal.ImageListDinamica.Images( _
                                        Me.Icone_internal.IMMAGINE_FORNITORE)

                Else
                    CellaIcona.Style.ForeColor = Color.Red
                    CellaIcona.Immagine = Me.Icone_internal.ImageListDinamica.Images( _
                                Me.Icone_internal.IMMAGINE_FORNITORE_VIETATO)

                End If
                CellaIcona.Testo = StringaLocazione

                CellaIcona.Style.Font = _
                    New System.Drawing.Font( _
                    GrigliaDatiVB.Font, _
                    GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)

            End If
        End With

        'Descrizione e SID di primo livello + inline.
        With TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_GRUPPO_SUPPORTO)
            ' Support-group lookup, the last icon column before the plain value columns. It resets
            ' the font style exactly like the other lookup columns.
            If .SwMostraColonna Then
                'Legge il puntatore alla cella con l'icona da inserire.
                CellaIcona = CType(GrigliaDatiVB( _
                             GrigliaDatiVB.Columns(Strings.UCase(.NomeColonna)).Index, _
                             NumeroRiga), DataGridViewImageAndTextCell)

                'Scrive icona e stringa.
                StringaLocazione = ""

                If LeggiDescrizioneGruppoSupporto250(NomeServer_internal, _
                                                     NomeDataBase_internal, _
                                                     ConnectionTimeOut_internal, _
                                                     StringaLocazione, _
                                                     OggettoHardware.SIDOrganizzazione, _
                                                     OggettoHardware.SIDGruppoSupporto) = True Then

                    CellaIcona.Style.ForeColor = Color.Black
                    CellaIcona.Immagine = Me.Icone_internal.ImageListDinamica.Images( _
                                        Me.Icone_internal.IMMAGINE_GRUPPOSUPPORTO)

                Else

                    CellaIcona.Style.ForeColor = Color.Red
                    CellaIcona.Immagine = Me.Icone_internal.ImageListDinamica.Images( _
                                Me.Icone_internal.IMMAGINE_GRUPPOSUPPORTO_VIETATO)

                End If
                CellaIcona.Testo = StringaLocazione

                CellaIcona.Style.Font = _
                    New System.Drawing.Font( _
                    GrigliaDatiVB.Font, _
                    GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
            End If
        End With

        'Dati singoli. Inseriti dall'interfacci grafica.
        '*****************************
        'Stringa
        With TabellaHardwareInterno(IndiceColonnaTabellaHardware.NUMERO_BOLLA)
            ' From here most columns are plain values. The cell is located by the upper-cased
            ' NomeColonna and its Value is set directly, with no icon and no style change.
            If .SwMostraColonna Then
                Cella = Me.GrigliaDatiVB( _
                             GrigliaDatiVB.Columns(Strings.UCase(.NomeColonna)).Index, _
                             NumeroRiga)
                Cella.Value = OggettoHardware.NumeroBolla
            End If
        End With

        'Data.
        With TabellaHardwareInterno(IndiceColonnaTabellaHardware.DATA_BOLLA)
            If .SwMostraColonna Then
                ' Dates equal to ModuloInizio.DATA_DUMMY are skipped rather than cleared, so the
                ' cell keeps whatever value it held before this refresh.
                If OggettoHardware.DataBolla <> ModuloInizio.DATA_DUMMY Then
                    Cella = Me.GrigliaDatiVB( _
                                 GrigliaDatiVB.Columns(Strings.UCase(.NomeColonna)).Index, _
                                 NumeroRiga)
                    Cella.Value = OggettoHardware.DataBolla
                End If
            End If
        End With

        'Data.
        With TabellaHardwareInterno(IndiceColonnaTabellaHardware.DATA_DECORRENZA_GARANZIA)
            If .SwMostraColonna Then
                ' Same DATA_DUMMY rule for the warranty start date. This date also decides whether
                ' the expiry column is written.
                If OggettoHardware.DataDecorrenzaGaranzia <> ModuloInizio.DATA_DUMMY Then
                    Cella = Me.GrigliaDatiVB( _
                                 GrigliaDatiVB.Columns(Strings.UCase(.NomeColonna)).Index, _
                                 NumeroRiga)
                    Cella.Value = OggettoHardware.DataDecorrenzaGaranzia
                End If
            End If
        End With

        'Intero
        With TabellaHardwareInterno(IndiceColonnaTabellaHardware.DURATA_GARANZIA_MESI)
            If .SwMostraColonna Then
                Cella = Me.GrigliaDatiVB( _
                             GrigliaDatiVB.Columns(Strings.UCase(.NomeColonna)).Index, _
                             NumeroRiga)
                ' Byte value from the tinyint column, written to the cell as a number of months.
                Cella.Value = OggettoHardware.DurataGaranziaMesi
            End If
        End With

        'Data
        'Se la garanzia è vigente, mostra normalmente lo stringa. Se è scaduta,
        'visualizza la stringa in rosso.
        With TabellaHardwareInterno(IndiceColonnaTabellaHardware.DATA_SCADENZA_GARANZIA)
            If .SwMostraColonna Then
                ' The expiry column is gated by the start date, not by the expiry value. Without a
                ' start date, neither the value nor the colour of the cell is touched.
                If OggettoHardware.DataDecorrenzaGaranzia <> ModuloInizio.DATA_DUMMY Then
                    Cella = Me.GrigliaDatiVB( _
                                 GrigliaDatiVB.Columns(Strings.UCase(.NomeColonna)).Index, _
                                 NumeroRiga)
                    Cella.Value = OggettoHardware.DataScadenzaGaranzia
                    'La garanzia è scaduta, visualizza la stringa in rosso.
                    If OggettoHardware.DataScadenzaGaranzia < Date.Today Then
                        ' Expired means strictly before today. An expiry date of yesterday turns
                        ' red and bold, while an expiry falling on today itself is not less than
                        ' Date.Today and takes the black, regular branch.
                        Cella.Style.ForeColor = Color.Red
                        Cella.Style.Font = _
                            New System.Drawing.Font( _
                            GrigliaDatiVB.Font, _
                            GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                        'La garanzia è valida, lo stringa è normale.
                    Else
                        ' Both colour and font are set back explicitly, because the cell style
                        ' persists between refreshes and could still carry the red bold style from
                        ' an earlier one.
                        Cella.Style.ForeColor = Color.Black
                        Cella.Style.Font = _
                            New System.Drawing.Font( _
                            GrigliaDatiVB.Font, _
                            GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
                    End If
                End If
            End If
        End With

        'Stringa
        With TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_HARDWARE)
            ' The free description is written as trimmed at read time, with no normalisation,
            ' unlike the Note column.
            If .SwMostraColonna Then
                Cella = Me.GrigliaDatiVB( _
                             GrigliaDatiVB.Columns(Strings.UCase(.NomeColonna)).Index, _
                             NumeroRiga)
                Cella.Value = OggettoHardware.DescrizioneHardware
            End If
        End With

        'Data.
        With TabellaHardwareInterno(IndiceColonnaTabellaHardware.DATA_ULTIMO_AGGIORNAMENTO_AUTOMATICO)
            If .SwMostraColonna Then
                ' This DATA_DUMMY check also catches the fallback assigned when the reader could
                ' not return a date. An unreadable value therefore leaves the cell as it was.
                If OggettoHardware.DataUltimoAggiornamentoAutomatico <> ModuloInizio.DATA_DUMMY Then
                    Cella = Me.GrigliaDatiVB( _
                                 GrigliaDatiVB.Columns(Strings.UCase(.NomeColonna)).Index, _
                                 NumeroRiga)
                    Cella.Value = OggettoHardware.DataUltimoAggiornamentoAutomatico
                End If
            End If
        End With

        'Boolean.
        With TabellaHardwareInterno(IndiceColonnaTabellaHardware.ATTIVA_AGGIORNAMENTO_AUTOMATICO)
            ' Boolean values go into the cell as they are. How True and False look depends on the
            ' grid column's cell type.
            If .SwMostraColonna Then
                Cella = Me.GrigliaDatiVB( _
                             GrigliaDatiVB.Columns(Strings.UCase(.NomeColonna)).Index, _
                             NumeroRiga)
                Cella.Value = OggettoHardware.AttivaAggiornamentoAutomatico
            End If
        End With

        'Boolean.
        With TabellaHardwareInterno(IndiceColonnaTabellaHardware.ATTIVA_ASSISTENZA)
            If .SwMostraColonna Then
                Cella = Me.GrigliaDatiVB( _
                             GrigliaDatiVB.Columns(Strings.UCase(.NomeColonna)).Index, _
                             NumeroRiga)
                Cella.Value = OggettoHardware.AttivaAssistenzaHardware
            End If
        End With

        'Stringa
        With TabellaHardwareInterno(IndiceColonnaTabellaHardware.NOME_NETBIOS)
            If .SwMostraColonna Then
                Cella = Me.GrigliaDatiVB( _
                             GrigliaDatiVB.Columns(Strings.UCase(.NomeColonna)).Index, _
                             NumeroRiga)
                'Scrive sempre il nome come letto nel database.
                Cella.Value = OggettoHardware.NomeNetBIOS
            End If
        End With

        'Data
        With TabellaHardwareInterno(IndiceColonnaTabellaHardware.DATA_ULTIMA_LOGIN)
            If .SwMostraColonna Then
                ' Same DATA_DUMMY rule. The fallback from the guarded read means an unreadable
                ' last-login date is never written here.
                If OggettoHardware.DataUltimaLogin <> ModuloInizio.DATA_DUMMY Then
                    Cella = Me.GrigliaDatiVB( _
                                 GrigliaDatiVB.Columns(Strings.UCase(.NomeColonna)).Index, _
                                 NumeroRiga)
                    Cella.Value = OggettoHardware.DataUltimaLogin
                End If
            End If
        End With

        'Stringa
        With TabellaHardwareInterno(IndiceColonnaTabellaHardware.LOGIN_UTENTE)
            If .SwMostraColonna Then
                ' The login, user name, domain and operating-system fields are each copied as
                ' trimmed strings, one cell per column.
                Cella = Me.GrigliaDatiVB( _
                             GrigliaDatiVB.Columns(Strings.UCase(.NomeColonna)).Index, _
                             NumeroRiga)

                Cella.Value = OggettoHardware.LoginUtente
            End If
        End With

        'Stringa
        With TabellaHardwareInterno(IndiceColonnaTabellaHardware.NOME_UTENTE)
            If .SwMostraColonna Then
                Cella = Me.GrigliaDatiVB( _
                             GrigliaDatiVB.Columns(Strings.UCase(.NomeColonna)).Index, _
                             NumeroRiga)

                Cella.Value = OggettoHardware.NomeUtente
            End If
        End With

        'Stringa
        With TabellaHardwareInterno(IndiceColonnaTabellaHardware.DOMINIO_WORKGROUP)
            If .SwMostraColonna Then
                Cella = Me.GrigliaDatiVB( _
                             GrigliaDatiVB.Columns(Strings.UCase(.NomeColonna)).Index, _
                             NumeroRiga)

                Cella.Value = OggettoHardware.DominioWorkgroup
            End If
        End With

        'Stringa
        With TabellaHardwareInterno(IndiceColonnaTabellaHardware.NOME_SISTEMA_OPERATIVO)
            If .SwMostraColonna Then
                Cella = Me.GrigliaDatiVB( _
                             GrigliaDatiVB.Columns(Strings.UCase(.NomeColonna)).Index, _
                             NumeroRiga)

                Cella.Value = OggettoHardware.NomeSistemaOperativo
            End If
        End With

        'Stringa
        With TabellaHardwareInterno(IndiceColonnaTabellaHardware.VERSIONE_SISTEMA_OPERATIVO)
            If .SwMostraColonna Then
                Cella = Me.GrigliaDatiVB( _
                             GrigliaDatiVB.Columns(Strings.UCase(.NomeColonna)).Index, _
                             NumeroRiga)

                Cella.Value = OggettoHardware.VersioneSistemaOperativo
            End If
        End With

        'Stringa
        With TabellaHardwareInterno(IndiceColonnaTabellaHardware.SERVICE_PACK_SISTEMA_OPERATIVO)
            If .SwMostraColonna Then
                Cella = Me.GrigliaDatiVB( _
                             GrigliaDatiVB.Columns(Strings.UCase(.NomeColonna)).Index, _
                             NumeroRiga)

                Cella.Value = OggettoHardware.ServicePackSistemaOperativo
            End If
        End With

        'Stringa
        With TabellaHardwareInterno(IndiceColonnaTabellaHardware.LINGUA_SISTEMA_OPERATIVO)
            If .SwMostraColonna Then
                Cella = Me.GrigliaDatiVB( _
                             GrigliaDatiVB.Columns(Strings.UCase(.NomeColonna)).Index, _
                             NumeroRiga)

                Cella.Value = OggettoHardware.LinguaSistemaOperativo
            End If
        End With

        'Intero long. L'aggiornamento di questo valore dovrebbe essere un 
        'aggiornamento automatico dello stato per cui non è eseguibile a
        'posteriori.
        With TabellaHardwareInterno(IndiceColonnaTabellaHardware.RAM)
            ' The Int64 RAM value goes in unformatted. Any display unit is left to the column's
            ' own formatting.
            If .SwMostraColonna Then
                Cella = Me.GrigliaDatiVB( _
                             GrigliaDatiVB.Columns(Strings.UCase(.NomeColonna)).Index, _
                             NumeroRiga)

                Cella.Value = OggettoHardware.RAM
            End If
        End With

        'Stringa
        With TabellaHardwareInterno(IndiceColonnaTabellaHardware.TIPO_CPU)
            If .SwMostraColonna Then
                Cella = Me.GrigliaDatiVB( _
                             GrigliaDatiVB.Columns(Strings.UCase(.NomeColonna)).Index, _
                             NumeroRiga)

                Cella.Value = OggettoHardware.TipoCPU
            End If
        End With

        'Intero.
        With TabellaHardwareInterno(IndiceColonnaTabellaHardware.NUMERO_CPU)
            ' NumeroCPU and VelocitàCPU are Int16 values copied directly. The core and virtual-CPU
            ' counts are handled in the final two blocks.
            If .SwMostraColonna Then
                Cella = Me.GrigliaDatiVB( _
                             GrigliaDatiVB.Columns(Strings.UCase(.NomeColonna)).Index, _
                             NumeroRiga)

                Cella.Value = OggettoHardware.NumeroCPU
            End If
        End With

        'Intero.
        With TabellaHardwareInterno(IndiceColonnaTabellaHardware.VELOCITA_CPU)
            If .SwMostraColonna Then
                Cella = Me.GrigliaDatiVB( _
                             GrigliaDatiVB.Columns(Strings.UCase(.NomeColonna)).Index, _
                             NumeroRiga)

                Cella.Value = OggettoHardware.VelocitàCPU
            End If
        End With

        'Stringa
        With TabellaHardwareInterno(IndiceColonnaTabellaHardware.DEPRECATO_INDIRIZZO_MAC)
            ' Shows IndirizzoMAC, read at position 44, under the column index named
            ' DEPRECATO_INDIRIZZO_MAC.
            If .SwMostraColonna Then
                Cella = Me.GrigliaDatiVB( _
                             GrigliaDatiVB.Columns(Strings.UCase(.NomeColonna)).Index, _
                             NumeroRiga)

                Cella.Value = OggettoHardware.IndirizzoMAC
            End If
        End With

        'Stringa
        With TabellaHardwareInterno(IndiceColonnaTabellaHardware.DEPRECATO_INDIRIZZO_IPV4)
            If .SwMostraColonna Then
                Cella = Me.GrigliaDatiVB( _
                             GrigliaDatiVB.Columns(Strings.UCase(.NomeColonna)).Index, _
                             NumeroRiga)

                Cella.Value = OggettoHardware.IndirizzoIPv4
            End If
        End With

        'Stringa
        With TabellaHardwareInterno(IndiceColonnaTabellaHardware.MATRICOLA)
            If .SwMostraColonna Then
                Cella = Me.GrigliaDatiVB( _
                             GrigliaDatiVB.Columns(Strings.UCase(.NomeColonna)).Index, _
                             NumeroRiga)

                Cella.Value = OggettoHardware.Matricola
            End If
        End With

        'Stringa
        With TabellaHardwareInterno(IndiceColonnaTabellaHardware.SERIAL_NUMBER)
            If .SwMostraColonna Then
                Cella = Me.GrigliaDatiVB( _
                             GrigliaDatiVB.Columns(Strings.UCase(.NomeColonna)).Index, _
                             NumeroRiga)

                Cella.Value = OggettoHardware.SerialNumber
            End If
        End With


        'Stringa
        With TabellaHardwareInterno(IndiceColonnaTabellaHardware.VERSIONE_BIOS)
            If .SwMostraColonna Then
                Cella = Me.GrigliaDatiVB( _
                             GrigliaDatiVB.Columns(Strings.UCase(.NomeColonna)).Index, _
                             NumeroRiga)

                Cella.Value = OggettoHardware.VersioneBIOS
            End If
        End With

        'Data
        With TabellaHardwareInterno(IndiceColonnaTabellaHardware.DATA_BIOS)
            If .SwMostraColonna Then
                ' The BIOS date is not written when it equals DATA_DUMMY, like the other stored
                ' dates.
                If OggettoHardware.DataBIOS <> ModuloInizio.DATA_DUMMY Then
                    Cella = Me.GrigliaDatiVB( _
                                 GrigliaDatiVB.Columns(Strings.UCase(.NomeColonna)).Index, _
                                 NumeroRiga)
                    Cella.Value = OggettoHardware.DataBIOS
                End If
            End If
        End With

        'Stringa
        With TabellaHardwareInterno(IndiceColonnaTabellaHardware.PASSWORD_BIOS)
            If .SwMostraColonna Then
                Cella = Me.GrigliaDatiVB( _
                             GrigliaDatiVB.Columns(Strings.UCase(.NomeColonna)).Index, _
                             NumeroRiga)

                Cella.Value = OggettoHardware.PasswordBIOS
            End If
        End With

        'Stringa
        With TabellaHardwareInterno(IndiceColonnaTabellaHardware.LOGIN_OPERATORE_MODIFICA)
            ' Shows either the operator login or the ---\--- placeholder set during the read.
            If .SwMostraColonna Then
                Cella = Me.GrigliaDatiVB( _
                             GrigliaDatiVB.Columns(Strings.UCase(.NomeColonna)).Index, _
                             NumeroRiga)
                Cella.Value = OggettoHardware.LoginOperatoreModifica
            End If
        End With

        'Data.
        With TabellaHardwareInterno(IndiceColonnaTabellaHardware.DATA_MODIFICA)
            If .SwMostraColonna Then
                ' DataModifica is read without a fallback and is displayed unless it equals
                ' DATA_DUMMY.
                If OggettoHardware.DataModifica <> ModuloInizio.DATA_DUMMY Then
                    Cella = Me.GrigliaDatiVB( _
                                 GrigliaDatiVB.Columns(Strings.UCase(.NomeColonna)).Index, _
                                 NumeroRiga)
                    Cella.Value = OggettoHardware.DataModifica
                End If
            End If
        End With

        'Stringa
        With TabellaHardwareInterno(IndiceColonnaTabellaHardware.NOTE)
            If .SwMostraColonna Then
                Cella = Me.GrigliaDatiVB( _
                             GrigliaDatiVB.Columns(Strings.UCase(.NomeColonna)).Index, _
                             NumeroRiga)
                ' Only the Note column goes through ModuloFunzioniStringa.NormalizzaCampoFreeText
                ' before display. The three flag notes are written as read.
                Cella.Value = ModuloFunzioniStringa.NormalizzaCampoFreeText(OggettoHardware.Note)
            End If
        End With

        'Stringa
        With TabellaHardwareInterno(IndiceColonnaTabellaHardware.DEPRECATO_INDIRIZZO_IPV6)
            If .SwMostraColonna Then
                Cella = Me.GrigliaDatiVB( _
                             GrigliaDatiVB.Columns(Strings.UCase(.NomeColonna)).Index, _
                             NumeroRiga)

                Cella.Value = OggettoHardware.IndirizzoIPv6
            End If
        End With

        'Stringa
        With TabellaHardwareInterno(IndiceColonnaTabellaHardware.MATRICOLA_RILEVATA)
            ' The detected-value columns compare the stored field with its Rilevata counterpart
            ' and mark differences with a yellow background.
            If .SwMostraColonna Then
                Cella = Me.GrigliaDatiVB( _
                    GrigliaDatiVB.Columns(Strings.UCase(.NomeColonna)).Index, _
                    NumeroRiga)
                Cella.Value = OggettoHardware.MatricolaRilevata
                'Scrive la cella con lo sfondo colorato se c'è una inconsistenza.
                If Trim(OggettoHardware.MatricolaRilevata) <> "" And _
                  Trim(UCase(OggettoHardware.Matricola)) <> Trim(UCase(OggettoHardware.MatricolaRilevata)) Then
                    ' Yellow only when the detected value is non-blank and differs ignoring case
                    ' and outer spaces. Stored 'ab12 ' against detected 'AB12' stays
                    ' Window-coloured, stored '' against detected 'AB12' turns yellow, and a blank
                    ' detected value is never flagged.
                    Cella.Style.BackColor = Color.Yellow
                Else
                    ' The background is reset to the system window colour here, because the style
                    ' stays on the cell between refreshes.
                    Cella.Style.BackColor = System.Drawing.SystemColors.Window
                End If
            End If
        End With

        'Stringa
        With TabellaHardwareInterno(IndiceColonnaTabellaHardware.SERIAL_NUMBER_RILEVATO)
            If .SwMostraColonna Then
                Cella = Me.GrigliaDatiVB( _
                    GrigliaDatiVB.Columns(Strings.UCase(.NomeColonna)).Index, _
                    NumeroRiga)
                Cella.Value = OggettoHardware.SerialNumberRilevato
                'Scrive la cella con lo sfondo colorato se c'è una inconsistenza.
                If Trim(OggettoHardware.SerialNumberRilevato) <> "" And _
                  Trim(UCase(OggettoHardware.SerialNumber)) <> Trim(UCase(OggettoHardware.SerialNumberRilevato)) Then
                    ' Same rule for the serial number. A non-blank detected serial that differs
                    ' from the stored one after Trim and UCase turns the cell yellow.
                    Cella.Style.BackColor = Color.Yellow

                Else
                    Cella.Style.BackColor = System.Drawing.SystemColors.Window
                End If

            End If
        End With

        'Stringa
        With TabellaHardwareInterno(IndiceColonnaTabellaHardware.UUID)
            If .SwMostraColonna Then
                Cella = Me.GrigliaDatiVB( _
                    GrigliaDatiVB.Columns(Strings.UCase(.NomeColonna)).Index, _
                    NumeroRiga)

                ' GUID_NULLO stands for no UUID and is shown as an empty cell. Any other value is
                ' written in its string form.
                If OggettoHardware.UUID <> ModuloInizio.GUID_NULLO Then
                    Cella.Value = OggettoHardware.UUID.ToString
                Else
                    Cella.Value = ""
                End If

                ' The stored-UUID cell is flagged from the detected side. It turns yellow whenever
                ' a detected UUID exists and differs, including when the stored UUID is GUID_NULLO
                ' and the cell itself shows empty.
                If (OggettoHardware.UUIDRilevato <> ModuloInizio.GUID_NULLO) And _
                   OggettoHardware.UUIDRilevato <> OggettoHardware.UUID Then
                    Cella.Style.BackColor = System.Drawing.Color.Yellow
                Else
                    Cella.Style.BackColor = System.Drawing.SystemColors.Window
                End If

            End If
        End With

        'Stringa
        With TabellaHardwareInterno(IndiceColonnaTabellaHardware.UUID_RILEVATO)
            If .SwMostraColonna Then
                Cella = Me.GrigliaDatiVB( _
                    GrigliaDatiVB.Columns(Strings.UCase(.NomeColonna)).Index, _
                    NumeroRiga)

                ' The detected cell applies the same mismatch rule. Unlike the stored-UUID cell,
                ' it is given the Guid value itself, not its string.
                If OggettoHardware.UUIDRilevato <> ModuloInizio.GUID_NULLO Then
                    Cella.Value = OggettoHardware.UUIDRilevato
                    If OggettoHardware.UUID <> OggettoHardware.UUIDRilevato Then
                        Cella.Style.BackColor = System.Drawing.Color.Yellow
                    Else
                        Cella.Style.BackColor = System.Drawing.SystemColors.Window
                    End If
                Else
                    ' With no detected UUID the cell is emptied and its background reset, so an
                    ' old highlight cannot remain.
                    Cella.Value = ""
                    Cella.Style.BackColor = System.Drawing.SystemColors.Window
                End If

            End If
        End With

        'Stringa
        With TabellaHardwareInterno(IndiceColonnaTabellaHardware.LOGIN_OPERATORE_CREAZIONE)
            ' Shows the creator login or the ---\--- placeholder from the guarded read.
            If .SwMostraColonna Then
                Cella = Me.GrigliaDatiVB( _
                             GrigliaDatiVB.Columns(Strings.UCase(.NomeColonna)).Index, _
                             NumeroRiga)
                Cella.Value = OggettoHardware.LoginOperatoreCreazione
            End If
        End With

        'Data
        With TabellaHardwareInterno(IndiceColonnaTabellaHardware.DATA_CREAZIONE)
            If .SwMostraColonna Then
                Cella = Me.GrigliaDatiVB( _
                             GrigliaDatiVB.Columns(Strings.UCase(.NomeColonna)).Index, _
                             NumeroRiga)

                ' The creation date is checked against SqlDateTime.MinValue, 1 January 1753,
                ' instead of DATA_DUMMY as the other dates are. The comparison uses
                ' SqlDateTime.MinValue.Value, so an unset date is not written either.
                If OggettoHardware.DataCreazione > SqlDateTime.MinValue.Value Then
                    Cella.Value = OggettoHardware.DataCreazione
                End If
            End If
        End With

        'Stringa
        With TabellaHardwareInterno(IndiceColonnaTabellaHardware.PART_NUMBER)
            ' The part number is not among the selected columns. LeggiPartNumber receives
            ' OggettoHardware.PartNumber together with the organization, type, producer and model
            ' SIDs, and the value is written only on a True result.
            If .SwMostraColonna Then
                Cella = Me.GrigliaDatiVB( _
                             GrigliaDatiVB.Columns(Strings.UCase(.NomeColonna)).Index, _
                             NumeroRiga)
                'Puntatore *cancellato* almeno per ora!!!!
                If LeggiPartNumber(NomeServer_internal, _
                                   NomeDataBase_internal, _
                                   ConnectionTimeOut_internal, _
                                   OggettoHardware.PartNumber, _
                                   OggettoHardware.SIDOrganizzazione, _
                                   OggettoHardware.SIDTipoHardware, _
                                   OggettoHardware.SIDProduttoreHardware, _
                                   OggettoHardware.SIDModelloHardware) = True Then
                    Cella.Value = OggettoHardware.PartNumber
                Else
                    ' A False result empties the cell, unlike the skipped dates, so no earlier
                    ' part number is left behind.
                    Cella.Value = ""
                End If
            End If
        End With

        'Stringa
        With TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_PRODUTTORE_RILEVATA)
            ' The producer and model descriptions detected on the device are shown as read. They
            ' are not compared with the producer and model looked up above.
            If .SwMostraColonna Then
                Cella = Me.GrigliaDatiVB( _
                             GrigliaDatiVB.Columns(Strings.UCase(.NomeColonna)).Index, _
                             NumeroRiga)
                Cella.Value = OggettoHardware.DescrizioneProduttoreRilevata
            End If
        End With

        'Stringa
        With TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_MODELLO_RILEVATA)
            If .SwMostraColonna Then
                Cella = Me.GrigliaDatiVB( _
                             GrigliaDatiVB.Columns(Strings.UCase(.NomeColonna)).Index, _
                             NumeroRiga)
                Cella.Value = OggettoHardware.DescrizioneModelloRilevata
            End If
        End With

        'Stringa
        With TabellaHardwareInterno(IndiceColonnaTabellaHardware.IMEI)
            ' IMEI, PUK and MSISDN are plain trimmed strings, each written to its own cell.
            If .SwMostraColonna Then
                Cella = Me.GrigliaDatiVB( _
                             GrigliaDatiVB.Columns(Strings.UCase(.NomeColonna)).Index, _
                             NumeroRiga)
                Cella.Value = OggettoHardware.IMEI
            End If
        End With

        'Stringa
        With TabellaHardwareInterno(IndiceColonnaTabellaHardware.PUK)
            If .SwMostraColonna Then
                Cella = Me.GrigliaDatiVB( _
                             GrigliaDatiVB.Columns(Strings.UCase(.NomeColonna)).Index, _
                             NumeroRiga)
                Cella.Value = OggettoHardware.PUK
            End If
        End With

        'Stringa
        With TabellaHardwareInterno(IndiceColonnaTabellaHardware.MSISDN)
            If .SwMostraColonna Then
                Cella = Me.GrigliaDatiVB( _
                             GrigliaDatiVB.Columns(Strings.UCase(.NomeColonna)).Index, _
                             NumeroRiga)
                Cella.Value = OggettoHardware.MSISDN
            End If
        End With

        'Descrizione e SID di primo livello + inline.
        With TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_FLAG1_HARDWARE)
            ' The three flag columns share IMMAGINE_FLAG_HARDWARE and
            ' IMMAGINE_FLAG_HARDWARE_VIETATO. Only the helper and the SID differ between them.
            If .SwMostraColonna Then
                'Legge il puntatore alla cella con l'icona da inserire.
                CellaIcona = CType(GrigliaDatiVB( _
                             GrigliaDatiVB.Columns(Strings.UCase(.NomeColonna)).Index, _
                             NumeroRiga), DataGridViewImageAndTextCell)

                'Scrive icona e stringa.
                StringaLocazione = ""

                ' Keyed by the organization and flag SIDs only. The flag's note is written
                ' separately in the next column.
                If LeggiDescrizioneFlag1Hardware(NomeServer_internal, _
                                                NomeDataBase_internal, _
                                                ConnectionTimeOut_internal, _
                                                StringaLocazione, _
                                                OggettoHardware.SIDOrganizzazione, _
                                                OggettoHardware.SIDFlag1Hardware) = True Then

                    CellaIcona.Style.ForeColor = Color.Black
                    CellaIcona.Immagine = Me.Icone_internal.ImageListDinamica.Images( _
                                        Me.Icone_internal.IMMAGINE_FLAG_HARDWARE)

                Else
                    CellaIcona.Style.ForeColor = Color.Red
                    CellaIcona.Immagine = Me.Icone_internal.ImageListDinamica.Images( _
                                Me.Icone_internal.IMMAGINE_FLAG_HARDWARE_VIETATO)

                End If
                CellaIcona.Testo = StringaLocazione

                CellaIcona.Style.Font = _
                    New System.Drawing.Font( _
                    GrigliaDatiVB.Font, _
                    GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)

            End If
        End With

        'Stringa
        With TabellaHardwareInterno(IndiceColonnaTabellaHardware.NOTE_FLAG1_HARDWARE)
            ' Note of the first flag, written as read without normalisation.
            If .SwMostraColonna Then
                Cella = Me.GrigliaDatiVB( _
                             GrigliaDatiVB.Columns(Strings.UCase(.NomeColonna)).Index, _
                             NumeroRiga)
                Cella.Value = OggettoHardware.NoteFlag1Hardware

            End If
        End With

        'Descrizione e SID di primo livello + inline.
        With TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_FLAG2_HARDWARE)
            ' Second flag, same layout as the first, using LeggiDescrizioneFlag2Hardware and
            ' SIDFlag2Hardware.
            If .SwMostraColonna Then
                'Legge il puntatore alla cella con l'icona da inserire.
                CellaIcona = CType(GrigliaDatiVB( _
                             GrigliaDatiVB.Columns(Strings.UCase(.NomeColonna)).Index, _
                             NumeroRiga), DataGridViewImageAndTextCell)

                'Scrive icona e stringa.
                StringaLocazione = ""

                If LeggiDescrizioneFlag2Hardware(NomeServer_internal, _
                                                NomeDataBase_internal, _
                                                ConnectionTimeOut_internal, _
                                                StringaLocazione, _
                                                OggettoHardware.SIDOrganizzazione, _
                                                OggettoHardware.SIDFlag2Hardware) = True Then

                    CellaIcona.Style.ForeColor = Color.Black
                    CellaIcona.Immagine = Me.Icone_internal.ImageListDinamica.Images( _
                                        Me.Icone_internal.IMMAGINE_FLAG_HARDWARE)

                Else
                    CellaIcona.Style.ForeColor = Color.Red
                    CellaIcona.Immagine = Me.Icone_internal.ImageListDinamica.Images( _
                                Me.Icone_internal.IMMAGINE_FLAG_HARDWARE_VIETATO)

                End If
                CellaIcona.Testo = StringaLocazione

                CellaIcona.Style.Font = _
                    New System.Drawing.Font( _
                    GrigliaDatiVB.Font, _
                    GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)

            End If
        End With

        'Stringa
        With TabellaHardwareInterno(IndiceColonnaTabellaHardware.NOTE_FLAG2_HARDWARE)
            If .SwMostraColonna Then
                Cella = Me.GrigliaDatiVB( _
                             GrigliaDatiVB.Columns(Strings.UCase(.NomeColonna)).Index, _
                             NumeroRiga)
                Cella.Value = OggettoHardware.NoteFlag2Hardware

            End If
        End With

        'Descrizione e SID di primo livello + inline.
        With TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_FLAG3_HARDWARE)
            ' Third flag, same layout, using LeggiDescrizioneFlag3Hardware and SIDFlag3Hardware.
            If .SwMostraColonna Then
                'Legge il puntatore alla cella con l'icona da inserire.
                CellaIcona = CType(GrigliaDatiVB( _
                             GrigliaDatiVB.Columns(Strings.UCase(.NomeColonna)).Index, _
                             NumeroRiga), DataGridViewImageAndTextCell)

                'Scrive icona e stringa.
                StringaLocazione = ""

                If LeggiDescrizioneFlag3Hardware(NomeServer_internal, _
                                                NomeDataBase_internal, _
                                                ConnectionTimeOut_internal, _
                                                StringaLocazione, _
                                                OggettoHardware.SIDOrganizzazione, _
                                                OggettoHardware.SIDFlag3Hardware) = True Then

                    CellaIcona.Style.ForeColor = Color.Black
                    CellaIcona.Immagine = Me.Icone_internal.ImageListDinamica.Images( _
                                            Me.Icone_internal.IMMAGINE_FLAG_HARDWARE)

                Else
                    CellaIcona.Style.ForeColor = Color.Red
                    CellaIcona.Immagine = Me.Icone_internal.ImageListDinamica.Images( _
                                Me.Icone_internal.IMMAGINE_FLAG_HARDWARE_VIETATO)

                End If
                CellaIcona.Testo = StringaLocazione

                CellaIcona.Style.Font = _
                    New System.Drawing.Font( _
                    GrigliaDatiVB.Font, _
                    GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)

            End If
        End With

        'Stringa
        With TabellaHardwareInterno(IndiceColonnaTabellaHardware.NOTE_FLAG3_HARDWARE)
            If .SwMostraColonna Then
                Cella = Me.GrigliaDatiVB( _
                             GrigliaDatiVB.Columns(Strings.UCase(.NomeColonna)).Index, _
                             NumeroRiga)
                Cella.Value = OggettoHardware.NoteFlag3Hardware

            End If
        End With

        'Deprecato.
        With TabellaHardwareInterno(IndiceColonnaTabellaHardware.EREDITA_PROPRIETARIO_DA_POSTAZIONE)
            ' The two inheritance Booleans are written only as raw values. Nothing in this method
            ' uses them to choose the owner workstation or the cost centres shown earlier.
            If .SwMostraColonna Then
                Cella = Me.GrigliaDatiVB( _
                             GrigliaDatiVB.Columns(Strings.UCase(.NomeColonna)).Index, _
                             NumeroRiga)
                Cella.Value = OggettoHardware.EreditaProprietarioDaPostazione
            End If
        End With

        'Deprecato.
        With TabellaHardwareInterno(IndiceColonnaTabellaHardware.EREDITA_CENTRI_COSTO_DA_PROPRIETARIO)
            If .SwMostraColonna Then
                Cella = Me.GrigliaDatiVB( _
                             GrigliaDatiVB.Columns(Strings.UCase(.NomeColonna)).Index, _
                             NumeroRiga)
                Cella.Value = OggettoHardware.EreditaCentriCostoDaProprietario
            End If
        End With

        'Descrizione e SID di primo livello + inline.
        With TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_POSTAZIONE_PROPRIETARIO)
            ' Owner workstation. Unlike the location columns, the virtual check is made on
            ' SIDPostazioneProprietario itself, against both GUID_POSTAZIONE_CARICO and
            ' GUID_POSTAZIONE_SCARICO_250.
            If .SwMostraColonna Then
                'Legge il puntatore alla cella con l'icona da inserire.
                CellaIcona = CType(GrigliaDatiVB( _
                             GrigliaDatiVB.Columns(Strings.UCase(.NomeColonna)).Index, _
                             NumeroRiga), DataGridViewImageAndTextCell)

                ' Either virtual value leads to an empty cell with IMMAGINE_NESSUNA_IMMAGINE. Any
                ' other SID is sent to the lookup and can come back red.
                If OggettoHardware.SIDPostazioneProprietario <> ModuloInizio.GUID_POSTAZIONE_CARICO And _
                   OggettoHardware.SIDPostazioneProprietario <> ModuloInizio.GUID_POSTAZIONE_SCARICO_250 Then

                    'Scrive icona e stringa.
                    StringaLocazione = ""

                    ' The lookup reuses the SwPostazioneContenitore variable from the workstation
                    ' column. The icon choice then depends on what the flag holds after this
                    ' second call.
                    If LeggiDescrizionePostazione301(NomeServer_internal, _
                                                     NomeDataBase_internal, _
                                                     ConnectionTimeOut_internal, _
                                                     SwPostazioneContenitore, _
                                                     StringaLocazione, _
                                                     OggettoHardware.SIDOrganizzazione, _
                                                     OggettoHardware.SIDPostazioneProprietario) = True Then

                        CellaIcona.Style.ForeColor = Color.Black
                        If SwPostazioneContenitore = False Then
                            CellaIcona.Immagine = Me.Icone_internal.ImageListDinamica.Images( _
                                        Me.Icone_internal.IMMAGINE_POSTAZIONE)
                        Else
                            CellaIcona.Immagine = Me.Icone_internal.ImageListDinamica.Images( _
                                        Me.Icone_internal.IMMAGINE_POSTAZIONE_CONTENITORE)

                        End If
                    Else

                        CellaIcona.Style.ForeColor = Color.Red
                        CellaIcona.Immagine = Me.Icone_internal.ImageListDinamica.Images( _
                                    Me.Icone_internal.IMMAGINE_POSTAZIONE_VIETATA)

                    End If
                    CellaIcona.Testo = StringaLocazione

                    CellaIcona.Style.Font = _
                        New System.Drawing.Font( _
                        GrigliaDatiVB.Font, _
                        GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)

                    'Postazione vuota.
                Else
                    ' This branch sets no colour or font, so the cell keeps the style it had
                    ' before.
                    CellaIcona.Immagine = Me.Icone_internal.ImageListDinamica.Images( _
                                Me.Icone_internal.IMMAGINE_NESSUNA_IMMAGINE)
                    CellaIcona.Testo = ""

                End If

            End If
        End With


        'Intero
        With TabellaHardwareInterno(IndiceColonnaTabellaHardware.NUMERO_CORE)
            ' The core and virtual-CPU counters close the method. They are Int16 values read at
            ' positions 41 and 42.
            If .SwMostraColonna Then
                Cella = Me.GrigliaDatiVB( _
                             GrigliaDatiVB.Columns(Strings.UCase(.NomeColonna)).Index, _
                             NumeroRiga)

                Cella.Value = OggettoHardware.NumeroCore
            End If
        End With

        'Intero
        With TabellaHardwareInterno(IndiceColonnaTabellaHardware.NUMERO_VCPU)
            If .SwMostraColonna Then
                Cella = Me.GrigliaDatiVB( _
                             GrigliaDatiVB.Columns(Strings.UCase(.NomeColonna)).Index, _
                             NumeroRiga)

                Cella.Value = OggettoHardware.NumeroVCPU
            End If
        End With

    End Sub


#End Region
End Class
