Imports System.Data.Sql
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Threading

Imports LanleRix.StoredProcedures.GestioneLogFile30

Imports System.Net.Mail
Imports System.Net.Mime

Imports LanleRix.Configurazione.FunzioniEsterneComuni30

Imports LanleRix.Utility

Partial Public Class SP30

#Region "Dichiarazioni Variabili"

#End Region

#Region "Stored Procedure"


    ''' <summary>
    ''' Stored Procedure che esegue la creazione di una chiamata su Hardware Assistito da Me303
    ''' </summary>
    ''' <param name="Server">Nome Istanza SQL Server</param>
    ''' <param name="DataBase">Database da utilizzare all'interno dell'Istanza di SQL Server</param>
    ''' <param name="Organizzazione">ID Univoco ed Automatico dell'unità organizzativa proprietaria dei dati.
    ''' Questa è sempre la prima chiave ed è sempre presente in qualunque tabella anche legata ad essa solo indirettamente
    ''' </param>
    ''' <param name="Anno">Anno di riferimento della Chiamata da modificare</param>
    ''' <param name="Chiamata">Numero chiamata da modificare </param>
    ''' <param name="Hardware">ID Univoco ed Automatico dell'Anagrafica Hardware</param>
    ''' <param name="NomeContatto">Nome della persona dalla quale ci è stata richiesta</param>
    ''' <param name="TelefonoContatto">Numeri di Telefono a cui è possibile rintracciare il contatto
    ''' Se il numero Fisso e Mobile sono differenti potete separarli con un punto e virgola</param>
    ''' <param name="EMailContatto">Indirizzo EMail da utilizzare per contattare la persona che ha generato la richiesta di intervento </param>
    ''' <param name="Guasto">ID Univoco ed Automatico della tipologia di guasto per il quale ci è stata richiesta la presenza</param>
    ''' <param name="NoteGuasto">Note aggiuntive da attribuire alla Chiamata di Assistenza</param>
    ''' <param name="Flag1">ID Univoco ed Automatico dell'eventuale Flag1 da utilizzare in chiamata</param>
    ''' <param name="NoteFlag1">Eventuali note aggiuntive sul Flag 1</param>
    ''' <param name="Flag2">ID Univoco ed Automatico dell'eventuale Flag2 da utilizzare in chiamata</param>
    ''' <param name="NoteFlag2">Eventuali note aggiuntive sul Flag 2</param>
    ''' <param name="Flag3">ID Univoco ed Automatico dell'eventuale Flag3 da utilizzare in chiamata</param>
    ''' <param name="NoteFlag3">Eventuali note aggiuntive sul Flag 3</param>
    ''' <param name="Contratto">ID Univoco ed Automatico dell'eventuale Contratto da utilizzare in chiamata</param>
    ''' <param name="Copertura">ID Univoco ed Automatico della copertura da attribuire alla chiamata</param>
    ''' <param name="Priorità">ID Univoco ed Automatico dell'eventuale priorità da attribuire alla chiamata</param>
    ''' <param name="GruppoSupporto">ID Univoco ed Automatico del Gruppo di Supporto che verrà incaricato 
    ''' </param>
    Protected Friend Sub SPChiamataCreaSuHardwareAssistitoDaMe303_ASYNC(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal Anno As Short, ByVal Chiamata As Integer, ByVal Hardware As Guid, ByVal NomeContatto As String, ByVal TelefonoContatto As String, ByVal EMailContatto As String, ByVal Guasto As Guid, ByVal NoteGuasto As String,
                                                                                        ByVal Flag1 As Guid, ByVal NoteFlag1 As String, ByVal Flag2 As Guid, ByVal NoteFlag2 As String, ByVal Flag3 As Guid, ByVal NoteFlag3 As String, ByVal Contratto As Guid, ByVal Copertura As Guid, ByVal Priorità As Guid, ByVal GruppoSupporto As Guid)

        ' Results go to the shared fields ErroreFunzione, NumeroErrore and StringaErrore, not
        ' to a return value. Concurrent calls on one instance overwrite each other's results.
        ' ErroreFunzione ends False only when the procedure returns a positive code.
        Dim cm As SqlCommand
        Dim cn As SqlConnection
        Dim OggettoSP As SP
        Dim ErrCn As Boolean
        Dim AA As IAsyncResult

        OggettoSP = New SP(Me.ConnectionTimeOut)

        ' The same name drives both the existence check and the command text, so the check
        ' always refers to the procedure that is then run.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPChiamataCreaSuHardwareAssistitoDaMe).NomeOggetto

        ' Reset so that a failure from an earlier call on this instance does not carry over
        ' into this one.
        ErroreFunzione = False
        NumeroErrore = 0

        cn = New SqlConnection(StringaConnessioneAsincrona(Server, DataBase))
        Try
            cn.Open()
        Catch Errore As Exception
            ErrCn = True
            StringaErrore = Errore.Message
        End Try

        If ErrCn = False Then
            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"
            cm = New SqlCommand(StringaSQL, cn)
            ' The name is qualified with the dbo schema, so only a procedure in dbo passes the
            ' check. 776 matches the NVARCHAR(776) argument that OBJECT_ID accepts.
            cm.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 776).Value = "[dbo].[" & NomeComando & "]"

            Try
                TabellaSQL = cm.ExecuteReader
            Catch Errore As Exception
                ErroreFunzione = True
                StringaErrore = Errore.Message
            End Try

            If ErroreFunzione = False Then
                With TabellaSQL
                    ' A row means the procedure exists in this database. Otherwise
                    ' NumeroErrore stays 0 and the message reports that the procedure is
                    ' unavailable.
                    If .HasRows = True Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader must be closed before the next command runs on this
                    ' connection. One connection can serve only one open reader unless
                    ' multiple active result sets are enabled.
                    .Close()
                End With
            End If

            If ErroreFunzione = False Then

                'Definizione oggetto cm , con specificato la Stored Procedure
                Try
                    ' This replaces the existence-check command. The reader on that command
                    ' was already closed above.
                    cm = New SqlCommand(NomeComando, cn)
                    cm.CommandType = CommandType.StoredProcedure
                Catch Errore As Exception
                    ErroreFunzione = True
                    StringaErrore = Errore.Message
                End Try

                If ErroreFunzione = False Then

                    '-------------------------------------------
                    'Definizione dei parametri Standard di ritorno dalla Stored Procedure
                    'Valore di Ritorno della Stored Procedure 
                    'Descrizione Errore di Ritorno della Stored Procedure 
                    'Return Value della Stored Procedure
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = cm.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ' @Ritorno is an ordinary output parameter, not the procedure's RETURN
                    ' value. The procedure must declare a parameter with this name.
                    ParametroSQL.Direction = ParameterDirection.Output

                    'Messaggio di Errore
                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = cm.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' A variable-length output parameter needs an explicit Size to receive
                    ' text. 4000 is the largest NVARCHAR length short of MAX.
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output

                    '-------------------------------------------
                    'Definizione dei parametri di input con dichiarazione del Tipo Dato e Valorizzazione
                    'SIDOrganizzazione
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = cm.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' Direction defaults to Input, so it is not set on the input parameters.
                    cm.Parameters(NomeParametroSQL).Value = Organizzazione

                    'Anno
                    NomeParametroSQL = "@I_AnnoRiferimento"
                    TipoParametroSQL = SqlDbType.SmallInt
                    ParametroSQL = cm.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' Input and output pairs share the Anno and NumeroChiamata meaning. The I_
                    ' values identify the call passed in, while the O_ values report the call
                    ' actually produced.
                    cm.Parameters(NomeParametroSQL).Direction = ParameterDirection.Input
                    cm.Parameters(NomeParametroSQL).Value = Anno

                    'NumeroTicket
                    NomeParametroSQL = "@I_NumeroChiamata"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = cm.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    cm.Parameters(NomeParametroSQL).Direction = ParameterDirection.Input
                    cm.Parameters(NomeParametroSQL).Value = Chiamata

                    'Anno
                    NomeParametroSQL = "@O_AnnoRiferimento"
                    TipoParametroSQL = SqlDbType.SmallInt
                    ParametroSQL = cm.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' No value is set on this parameter. The procedure assigns the year of the
                    ' resulting call.
                    cm.Parameters(NomeParametroSQL).Direction = ParameterDirection.Output
                    'NumeroTicket
                    NomeParametroSQL = "@O_NumeroChiamata"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = cm.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' Receives the number of the resulting call. It is read only when @Ritorno
                    ' is positive.
                    cm.Parameters(NomeParametroSQL).Direction = ParameterDirection.Output

                    'Hardware/Assistito
                    NomeParametroSQL = "@SIDHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = cm.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    cm.Parameters(NomeParametroSQL).Value = Hardware

                    'NomeContatto
                    NomeParametroSQL = "@NomeContatto"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = cm.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    cm.Parameters(NomeParametroSQL).Value = NomeContatto

                    'NumeroTelefono
                    NomeParametroSQL = "@TelefonoContatto"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = cm.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    cm.Parameters(NomeParametroSQL).Value = TelefonoContatto

                    'EMailContatto
                    NomeParametroSQL = "@EMailContatto"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = cm.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    cm.Parameters(NomeParametroSQL).Value = EMailContatto

                    'Guasto
                    NomeParametroSQL = "@SIDGuasto"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = cm.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    cm.Parameters(NomeParametroSQL).Value = Guasto
                    'NoteGuasto
                    NomeParametroSQL = "@NoteGuasto"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = cm.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    cm.Parameters(NomeParametroSQL).Value = NoteGuasto

                    'Flag1
                    NomeParametroSQL = "@SIDFlag1"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = cm.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    cm.Parameters(NomeParametroSQL).Value = Flag1
                    'NoteFlag1
                    NomeParametroSQL = "@NoteFlag1"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = cm.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    cm.Parameters(NomeParametroSQL).Value = NoteFlag1

                    'Flag2
                    NomeParametroSQL = "@SIDFlag2"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = cm.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    cm.Parameters(NomeParametroSQL).Value = Flag2
                    'NoteFlag2
                    NomeParametroSQL = "@NoteFlag2"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = cm.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    cm.Parameters(NomeParametroSQL).Value = NoteFlag2

                    'Flag3
                    NomeParametroSQL = "@SIDFlag3"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = cm.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    cm.Parameters(NomeParametroSQL).Value = Flag3
                    'NoteFlag3
                    NomeParametroSQL = "@NoteFlag3"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = cm.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    cm.Parameters(NomeParametroSQL).Value = NoteFlag3

                    'Contratto
                    NomeParametroSQL = "@SIDContratto"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = cm.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    cm.Parameters(NomeParametroSQL).Value = Contratto

                    'Copertura
                    NomeParametroSQL = "@SIDCopertura"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = cm.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    cm.Parameters(NomeParametroSQL).Value = Copertura

                    'Priorità
                    NomeParametroSQL = "@SIDPriorità"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = cm.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    cm.Parameters(NomeParametroSQL).Value = Priorità


                    'GruppoSupporto
                    NomeParametroSQL = "@SIDGruppoSupporto"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = cm.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    cm.Parameters(NomeParametroSQL).Value = GruppoSupporto

                    '-----------------------------------------------------------
                    'Parte Asyncrona della Query che esegue la Stored Procedure
                    Try
                        ' BeginExecuteNonQuery failing before the call starts is reported as
                        ' -101.
                        AA = cm.BeginExecuteNonQuery()
                    Catch Errore As Exception
                        ErroreFunzione = True
                        NumeroErrore = -101
                        StringaErrore = Errore.Message
                    End Try

                    If ErroreFunzione = False Then

                        'Se l'Async Query è andata in TimeOut non può essere fatta la Fine
                        If OggettoSP.AttendiRitardoQueryAsincrona(AA, AsyncQueryTimeOut, SleepThreadTimeOut) = True Then

                            ' Output parameters are only populated once EndExecuteNonQuery has
                            ' completed. All reads of @Ritorno and the @O_ values must come
                            ' after it.
                            Try
                                cm.EndExecuteNonQuery(AA)
                            Catch Errore As Exception
                                ErroreFunzione = True
                                ' This local failure code is positive, unlike -101 and -1002.
                                ' Callers must test ErroreFunzione, not the sign of
                                ' NumeroErrore, to detect failure here.
                                NumeroErrore = 1001
                                StringaErrore = Errore.Message
                            End Try

                            If ErroreFunzione = False Then

                                'Recupero di Uscita della Stored Procedure
                                NumeroErrore = CInt(cm.Parameters("@Ritorno").Value)
                                Try
                                    ' A NULL @StringaErrore cannot be converted to String, so
                                    ' it throws and the text falls back to empty instead of
                                    ' aborting the read of the results.
                                    StringaErrore = cm.Parameters("@StringaErrore").Value
                                Catch Errore As Exception
                                    StringaErrore = ""
                                End Try

                                ' Success is a strictly positive @Ritorno. Zero, the initial
                                ' value, counts as failure like any negative code.
                                If NumeroErrore > 0 Then
                                    ErroreFunzione = False
                                Else
                                    ErroreFunzione = True
                                End If

                                If NumeroErrore > 0 Then

                                    Try
                                        ' If the procedure leaves the output NULL, the cast
                                        ' throws and the year passed in is reported instead.
                                        AnnoRiferimentoInterno = CType(cm.Parameters("@O_AnnoRiferimento").Value, Integer)
                                    Catch Errore As Exception
                                        AnnoRiferimentoInterno = Anno
                                    End Try

                                    Try
                                        ' Same fallback as the year: a NULL output number is
                                        ' replaced by the Chiamata argument.
                                        NumeroChiamataInterno = CType(cm.Parameters("@O_NumeroChiamata").Value, Long)
                                    Catch Errore As Exception
                                        NumeroChiamataInterno = Chiamata
                                    End Try

                                    ' The message ends with the number, a hyphen and the year.
                                    ' For example, number 57 with year 3 gives "... 57-3.".
                                    ' This and the branch below both overwrite the text read
                                    ' from @StringaErrore.
                                    StringaErrore = My.Resources.Resources.Chiamata_aperta_modificata_correttamente_con_il_numero & " " & NumeroChiamataInterno & "-" & AnnoRiferimentoInterno & "."
                                Else
                                    ' The description comes from the procedure name and its
                                    ' return code. Whatever message the procedure itself
                                    ' returned is not kept.
                                    StringaErrore = StringaDescrizioneErrore30(NomeComando, NumeroErrore)
                                End If

                            End If

                        Else
                            'Se l'Asincrone è andata in TimeOut, allora viene gestito l'errore che non deve essere più elaborato
                            'perchè il risultato non è noto. Quindi va considerato un errore
                            OggettoSP.AnnullaQueryAsincrona(cm, AA)
                            ErroreFunzione = True
                            ' The outcome of a timed-out call is unknown, so it is treated as
                            ' an error. The command is cancelled and ended for it.
                            NumeroErrore = -1002
                            StringaErrore = My.Resources.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati
                        End If

                    End If

                End If

            End If

            ' Closed on every path that opened the connection, whether the procedure
            ' succeeded, failed or timed out.
            cn.Close()
        Else
            ' Reached only when opening failed. NumeroErrore stays 0 and StringaErrore holds
            ' the exception message. Close is not called because the connection never opened.
            ErroreFunzione = True
        End If

    End Sub

#End Region

#Region "Funzioni Generiche"


#End Region

End Class
