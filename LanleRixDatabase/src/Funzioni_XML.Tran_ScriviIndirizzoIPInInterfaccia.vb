Imports Microsoft.SqlServer.Server
Imports Microsoft.VisualBasic
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.SqlTypes


Partial Module Funzioni_XML

#Region " Funzioni di sistema "

    ''' <summary>
    ''' Funzione per l'aggiornamento dell'indirizzo IP per una specifica interfaccia di un Hardware.
    ''' </summary>
    ''' <param name="ConnessioneSQLCorrente">SqlConnection: Connessione corrente</param>
    ''' <param name="TransazioneSQL">SqlTransaction: Transazione attiva</param>
    ''' <param name="StringaErrore">SqlString: Eventuale stringa di errore (Out)</param>
    ''' <param name="SIDOperatore">Byte(): SID dell'operatore che ha eseguito la modifica (Verrà utilizzato per tracciare le modifiche apportate alla tabella)</param>
    ''' <param name="DataModifica">DateTime: Data di modifica (Verrà utilizzata per tracciare le modifiche apportate alla tabella)</param>
    ''' <param name="SIDOrganizzazione">SqlGuid: SID dell'organizzazione</param>
    ''' <param name="SIDHardware">SqlGuid: SID dell'hardware</param>
    ''' <param name="SIDInterfaccia">SqlGuid: SID dell'interfaccia</param>
    ''' <param name="IndirizzoIP">String: Indirizzo IP da inserire</param>
    Public Function Tran_ScriviIndirizzoIPInInterfaccia(ByRef ConnessioneSQLCorrente As SqlConnection, ByRef TransazioneSQL As SqlTransaction, ByRef StringaErrore As SqlString, _
                                                        ByRef SIDOperatore() As Byte, ByVal DataModifica As Date, _
                                                        ByVal SIDOrganizzazione As SqlGuid, ByVal SIDHardware As SqlGuid, ByVal SIDInterfaccia As SqlGuid, _
                                                        ByVal IndirizzoIP As String) As Boolean

        Dim Errore As Boolean
        Dim SQLComando As SqlCommand
        Dim NomeStoredCorrente As String = "ScriviIndirizzoIPInInterfaccia"
        Dim Step_Renamed As Short = 0
        Dim SIDParametro As Guid
        Dim Context As SqlPipe = SqlContext.Pipe
        Dim SQLLettore As SqlDataReader = Nothing
        Dim Q As String
        Q = ""

        'Normalizzo l'indirizzoIP
        IndirizzoIP = NormalizzaIndirizzoIP(IndirizzoIP)

        ' An address that is empty or blank after normalisation writes nothing and the function
        ' returns True.
        If Trim(IndirizzoIP) <> "" Then
            'L'indirizzo IP deve essere inserito

            'Tronco l'indirizzo IP ad un massimo di 40 caratteri
            If Len(IndirizzoIP) > 40 Then
                ' The truncated value is used in the lookup, the insert and the update alike, so
                ' all three match the same row.
                IndirizzoIP = Left(IndirizzoIP, 40)
            End If

            'Procedo all'assegnazione dei valori alle variabili locali
            SIDParametro = AAA_Funzioni_Visual_Basic.GUID_NULLO


            'Verifico se l'indirizzo IP è già presente per l'interfaccia
            Q = "select SIDOrganizzazione"
            Q = Q & " from HardwareInterfacceIndirizziIP"
            Q = Q & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            Q = Q & "   and SIDHardware = '" & SIDHardware.ToString & "'"
            Q = Q & "   and SIDInterfaccia = '" & SIDInterfaccia.ToString & "'"
            Q = Q & "   and upper(rtrim(ltrim(IndirizzoIP))) = upper(rtrim(ltrim('" & FormattaStringaPerQuerySQL(IndirizzoIP) & "')))"

            'Inizializzo il comando SQL
            SQLComando = New SqlCommand(Q, ConnessioneSQLCorrente)
            ' ADO.NET requires every command on a connection with a pending local transaction to
            ' be enlisted in it, otherwise it throws.
            SQLComando.Transaction = TransazioneSQL

            'Esecuzione della query di verifica della presenza del record
            Step_Renamed = 1
            Try
                SQLLettore = SQLComando.ExecuteReader()

            Catch ex As Exception
                Errore = True
                ' The step is zero-padded to four digits, so a failure in step 2 gives
                ' "[ScriviIndirizzoIPInInterfaccia - 0002] - " followed by the exception message.
                StringaErrore = "[" & NomeStoredCorrente & " - " & Right("0000" & Step_Renamed.ToString, 4) & "] - " & ex.Message
                ' Errors are not rethrown. The caller learns of them only through StringaErrore
                ' and a False return, and the message is also sent to the client pipe.
                Context.Send(StringaErrore.ToString)

            End Try
            'Verifico se è necessario procedere all'inserimento del record
            If Not Errore Then

                With SQLLettore
                    If .HasRows Then

                        'Il record esiste già (Localizzo anche il SID)
                        Call .Read()
                        ' The query returns SIDOrganizzazione, so a found row makes SIDParametro
                        ' equal it. With no row it stays GUID_NULLO, and the comparison below then
                        ' triggers the insert.
                        SIDParametro = .GetGuid(0)

                    End If
                    ' The reader must be closed before another command runs on the same
                    ' connection.
                    .Close()
                End With

                SQLLettore = Nothing
                'Se il record non è presente lo inserisco
                If SIDParametro <> SIDOrganizzazione Then


                    'Compongo la query
                    'Inserisco indirizzo IP
                    Q = "insert into HardwareInterfacceIndirizziIP (SIDOrganizzazione, SIDHardware, SIDInterfaccia, IndirizzoIP, AggiornamentoAutomatico, SIDOperatoreModifica, DataModifica)"
                    Q = Q & " values ('" & SIDOrganizzazione.ToString & "',"
                    Q = Q & " '" & SIDHardware.ToString & "',"
                    Q = Q & " '" & SIDInterfaccia.ToString & "',"
                    ' New rows are always flagged with AggiornamentoAutomatico = 1.
                    Q = Q & " '" & FormattaStringaPerQuerySQL(IndirizzoIP) & "', 1,"
                    Q = Q & BinaryToSQLString(SIDOperatore) & ","
                    Q = Q & TimeToSQLString(DataModifica) & ")"

                    'Inizializzo il comando SQL
                    SQLComando = New SqlCommand(Q, ConnessioneSQLCorrente)
                    SQLComando.Transaction = TransazioneSQL

                    'Esecuzione della query di inserimento
                    Step_Renamed = 2
                    Try
                        SQLComando.ExecuteNonQuery()

                    Catch ex As Exception
                        Errore = True
                        StringaErrore = "[" & NomeStoredCorrente & " - " & Right("0000" & Step_Renamed.ToString, 4) & "] - " & ex.Message
                        Context.Send(StringaErrore.ToString)

                    End Try
                End If

                If Not Errore Then
                'Compongo la query completa di aggiornamento per quanto riguarda la parte relativa all'IP
                Q = "update HardwareInterfacceIndirizziIP"
                ' This runs for both existing and newly inserted rows, so every call stamps the
                ' operator and date on the matching address.
                Q = Q & " set SIDOperatoreModifica = " & BinaryToSQLString(SIDOperatore) & ","
                Q = Q & "   DataModifica = " & TimeToSQLString(DataModifica)
                Q = Q & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                Q = Q & "   and SIDHardware = '" & SIDHardware.ToString & "'"
                Q = Q & "   and SIDInterfaccia = '" & SIDInterfaccia.ToString & "'"
                Q = Q & "   and upper(rtrim(ltrim(IndirizzoIP))) = upper(rtrim(ltrim('" & FormattaStringaPerQuerySQL(IndirizzoIP) & "')))"

                'Inizializzo il comando SQL
                SQLComando = New SqlCommand(Q, ConnessioneSQLCorrente)
                SQLComando.Transaction = TransazioneSQL

                'Esecuzione della query di aggiornamento
                Step_Renamed = 3
                Try
                    SQLComando.ExecuteNonQuery()

                Catch ex As Exception
                    Errore = True
                    StringaErrore = "[" & NomeStoredCorrente & " - " & Right("0000" & Step_Renamed.ToString, 4) & "] - " & ex.Message
                    Context.Send(StringaErrore.ToString)

                End Try
                End If
            End If

        Else
            'Stringa nulla o vuota
            Errore = False
        End If

        'Restituzione valore
        Tran_ScriviIndirizzoIPInInterfaccia = Not (Errore)

    End Function

#End Region

End Module
