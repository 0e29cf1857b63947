' Synchronises two lists that an agent reports for one piece of hardware, local administrators and
' local profiles, into HardwareAmministratoriLocali and HardwareProfiliLocali, inside a
' transaction the caller supplies. Each routine first deletes that organisation's and hardware's
' rows flagged AggiornamentoAutomatico = 1. It then walks the child nodes of the XML block and
' looks each name up with a trimmed, case-insensitive match. A name with no match is inserted with
' the flag set to 1; a name that matches sets the flag on the existing row. Errors are stored in
' the caller's StringaErrore and sent to the client through SqlContext.Pipe, tagged with a routine
' name and a four-digit step number. Neither routine commits or rolls back; the Boolean result is
' the negation of the error flag as it stands at the end.
Imports System.Data
Imports System.Data.SqlClient
Imports Microsoft.SqlServer.Server
Imports System.Xml


Partial Module Funzioni_XML


#Region " FUNZIONI PER GESTIRE I DATI SUGLI HARDWARE "


#Region " Funzioni TRAN per scrivere i blocchi XML AmministratoriLocali e ProfiliLocali in un oggetto hardware "

    ''' <summary>
    ''' Cancella dalla tabella "AmministratoriLocali" tutti gli utenti nel sistema di dominio e li reinserisce come letti dall'agent.
    ''' </summary>
    Public Function Tran_ScriviBloccoXMLAmministratoriLocaliInOggettoHardware(ByRef ConnessioneSQLCorrente As SqlConnection, ByRef TransazioneSQL As SqlTransaction, ByRef StringaErrore As SqlTypes.SqlString, ByRef SIDOperatore() As Byte, ByVal DataModifica As DateTime, ByVal SIDOrganizzazione As SqlTypes.SqlGuid, ByVal SIDHardware As SqlTypes.SqlGuid, ByVal AmministratoriLocaliXML As XmlNode) As Boolean

        Dim NomeDominio As String
        Dim NomeUtente As String
        Dim Comando As SqlClient.SqlCommand
        ' Used only as the tag inside error messages, together with PasSQLCorr; no procedure of
        ' this name is called here.
        Dim NomeStoredProcedure As String = "ScriviBloccoXMLAmministratoriLocaliInOggettoHardware"
        ' Number of the step in progress, set before each Try so the error text shows where it
        ' failed: 1 delete, 2 attribute read, 3 lookup, 4 insert, 5 update.
        Dim PasSQLCorr As Int16 = 0
        Dim GuidFound As Guid
        ' Pipe back to the client of the SQL CLR call; every caught exception is echoed here as
        ' well as stored in StringaErrore.
        Dim Connessione As SqlPipe = SqlContext.Pipe
        Dim SQLQuery As String

        ' Single error flag shared by all steps; the function returns its negation, so a Nothing
        ' block or a block with no children returns True.
        Dim ErroreSuEsecuzioneQuery As Boolean = False
        Dim ReaderLettura As SqlDataReader = Nothing

        ' ***** Inizio modifiche del 09/02/2006 *****
        '
        ' Modifico questa funzione perchè non cancelli integralmente gli amministratori nel blocco a livello di agente,
        ' bensì agisci solo sugli amministratori che erano inseriti all'interno di questo gruppo. Questa all'interno di
        ' gruppi la cui presenza o meno deve essere gestito a livello di server di dominio
        '
        SQLQuery = ""
        ' With no block at all nothing is deleted or written, so existing rows stay as they are;
        ' an empty block, by contrast, still runs the delete and leaves no automatically updated
        ' administrators.
        If Not AmministratoriLocaliXML Is Nothing Then

            ' Cancella tutti gli amministratori con AggiornamentoAutomatico = 1. Saranno reinseriti subito dopo.
            SQLQuery = "delete from HardwareAmministratoriLocali"
            ' Only rows flagged AggiornamentoAutomatico = 1 are removed; rows with any other value
            ' survive and are later found by the lookup, so they are updated instead of
            ' duplicated.
            SQLQuery = SQLQuery & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            SQLQuery = SQLQuery & "   and SIDHardware = '" & SIDHardware.ToString & "'"
            SQLQuery = SQLQuery & "   and AggiornamentoAutomatico = 1"

            Comando = New SqlClient.SqlCommand(SQLQuery, ConnessioneSQLCorrente)
            ' Every command is enlisted in the caller's transaction, so the delete and the
            ' reinserts stand or fall together with whatever the caller does next.
            Comando.Transaction = TransazioneSQL

            PasSQLCorr = 1
            Try
                Comando.ExecuteNonQuery()
            Catch ex As Exception
                ErroreSuEsecuzioneQuery = True
                ' Example: a failure at step 1 gives
                ' '[ScriviBloccoXMLAmministratoriLocaliInOggettoHardware - 0001] - ' followed by
                ' the exception text, since Right('0000' & '1', 4) keeps the last four characters.
                StringaErrore = "[" & NomeStoredProcedure & " - " & Right("0000" & PasSQLCorr.ToString, 4) & "] - " & ex.Message
                Connessione.Send(StringaErrore.ToString)
            End Try

            ' Reinserisce gli amministratori così come li ha letti l'agent
            If Not ErroreSuEsecuzioneQuery Then
                Dim SingoloAmm As XmlNode
                ' Iterates over every child node of the block whatever its element name; a failed
                ' delete skips the loop entirely and the function returns False.
                For Each SingoloAmm In AmministratoriLocaliXML

                    ' The flag is cleared at the start of each node, so a node whose attributes
                    ' cannot be read is skipped without stopping the loop, and its error only
                    ' affects the result if it is the last node.
                    ErroreSuEsecuzioneQuery = False
                    PasSQLCorr = 2
                    Try
                        ' A missing attribute makes Attributes(...) return Nothing and .Value
                        ' throw, as does a child with no attributes such as a text node; both end
                        ' in the catch for step 2.
                        NomeDominio = SingoloAmm.Attributes("NomeDominio").Value
                        NomeUtente = SingoloAmm.Attributes("NomeUtente").Value
                    Catch ex As Exception
                        ErroreSuEsecuzioneQuery = True
                        StringaErrore = "[" & NomeStoredProcedure & " - " & Right("0000" & PasSQLCorr.ToString, 4) & "] - " & ex.Message
                        Connessione.Send(StringaErrore.ToString)
                    End Try

                    If Not ErroreSuEsecuzioneQuery Then
                        ' Sempre per prudezza limito la lunghezza dei parametri in ingresso
                        If Len(NomeDominio) > 15 Then NomeDominio = Left(NomeDominio, 15)
                        ' Domain names are cut to 15 characters and user names to 20, so a
                        ' 24-character user name keeps its first 20; the truncated values are used
                        ' for both lookup and write. Unlike the profile routine, blank names are
                        ' not skipped.
                        If Len(NomeUtente) > 20 Then NomeUtente = Left(NomeUtente, 20)

                        ' Reset for every node so a match found for the previous administrator
                        ' cannot make this one look present.
                        GuidFound = GUID_NULLO
                        SQLQuery = "select SIDOrganizzazione"
                        SQLQuery = SQLQuery & " from HardwareAmministratoriLocali"
                        SQLQuery = SQLQuery & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                        SQLQuery = SQLQuery & "   and SIDHardware = '" & SIDHardware.ToString & "'"
                        ' Both sides are trimmed and upper-cased, so ' admin ' in the XML matches
                        ' a stored 'ADMIN'. A match here is either a row that survived the delete
                        ' or a row inserted earlier in this loop for a duplicate entry.
                        SQLQuery = SQLQuery & "   and upper(rtrim(ltrim(NomeDominio))) = upper(rtrim(ltrim(@NomeDominio)))"
                        SQLQuery = SQLQuery & "   and upper(rtrim(ltrim(NomeUtente))) = upper(rtrim(ltrim(@NomeUtente)))"

                        Comando = New SqlClient.SqlCommand(SQLQuery, ConnessioneSQLCorrente)
                        Comando.Transaction = TransazioneSQL
                        ' Names go in as parameters, while the GUIDs, operator SID and date are
                        ' spliced into the query text.
                        Comando.Parameters.Add("@NomeDominio", SqlDbType.VarChar).Value = NomeDominio
                        Comando.Parameters.Add("@NomeUtente", SqlDbType.VarChar).Value = NomeUtente

                        PasSQLCorr = 3
                        Try
                            ReaderLettura = Comando.ExecuteReader()
                        Catch ex As Exception
                            ErroreSuEsecuzioneQuery = True
                            StringaErrore = "[" & NomeStoredProcedure & " - " & Right("0000" & PasSQLCorr.ToString, 4) & "] - " & ex.Message
                            Connessione.Send(StringaErrore.ToString)
                        End Try

                        ' A failed lookup skips this whole block, including the Exit For, so the
                        ' loop continues with the next node.
                        If Not ErroreSuEsecuzioneQuery Then
                            With ReaderLettura
                                ' Only the first matching row is read; because of the where clause
                                ' its SIDOrganizzazione equals the input, which is what the
                                ' comparison below relies on.
                                If .HasRows Then
                                    .Read()
                                    GuidFound = .GetGuid(0)
                                End If
                                ' Closed before the next command is built, because the connection
                                ' cannot run the insert or update while a reader is still open on
                                ' it.
                                .Close()
                            End With

                            ' If GuidFound still holds its reset value, no row matched and the
                            ' administrator is inserted; otherwise the existing row is updated.
                            ' Example: a user listed twice is inserted on the first node and
                            ' updated on the second.
                            If SIDOrganizzazione <> GuidFound Then
                                ' l'amministratore non c'è e quindi procede alla sua inserzione.
                                SQLQuery = "insert into HardwareAmministratoriLocali (SIDOrganizzazione, SIDHardware, NomeDominio, NomeUtente, AggiornamentoAutomatico,"
                                SQLQuery = SQLQuery & "   SIDOperatoreModifica, DataModifica)"
                                SQLQuery = SQLQuery & " values ('" & SIDOrganizzazione.ToString & "',"
                                SQLQuery = SQLQuery & " '" & SIDHardware.ToString & "',"
                                SQLQuery = SQLQuery & " @NomeDominio,"
                                SQLQuery = SQLQuery & " @NomeUtente, 1,"
                                SQLQuery = SQLQuery & BinaryToSQLString(SIDOperatore) & ","
                                SQLQuery = SQLQuery & TimeToSQLString(DataModifica) & ")"

                                Comando = New SqlClient.SqlCommand(SQLQuery, ConnessioneSQLCorrente)
                                Comando.Transaction = TransazioneSQL
                                Comando.Parameters.Add("@NomeDominio", SqlDbType.VarChar).Value = NomeDominio
                                Comando.Parameters.Add("@NomeUtente", SqlDbType.VarChar).Value = NomeUtente

                                ErroreSuEsecuzioneQuery = False
                                PasSQLCorr = 4
                                Try
                                    Comando.ExecuteNonQuery()
                                Catch ex As Exception
                                    ErroreSuEsecuzioneQuery = True
                                    StringaErrore = "[" & NomeStoredProcedure & " - " & Right("0000" & PasSQLCorr.ToString, 4) & "] - " & ex.Message
                                    Connessione.Send(StringaErrore.ToString)
                                End Try


                            Else    ' L'amministratore c'è già
                                ' Setting AggiornamentoAutomatico to 1 makes a surviving row
                                ' automatically managed, so the next run's delete removes it if
                                ' the agent no longer reports it.
                                SQLQuery = "update HardwareAmministratoriLocali"
                                SQLQuery = SQLQuery & " set AggiornamentoAutomatico = 1,"
                                SQLQuery = SQLQuery & "   SIDOperatoreModifica = " & BinaryToSQLString(SIDOperatore) & ","
                                SQLQuery = SQLQuery & "   DataModifica = " & TimeToSQLString(DataModifica)
                                SQLQuery = SQLQuery & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                SQLQuery = SQLQuery & "   and SIDHardware = '" & SIDHardware.ToString & "'"
                                SQLQuery = SQLQuery & "   and upper(rtrim(ltrim(NomeDominio))) = upper(rtrim(ltrim(@NomeDominio)))"
                                SQLQuery = SQLQuery & "   and upper(rtrim(ltrim(NomeUtente))) = upper(rtrim(ltrim(@NomeUtente)))"

                                Comando = New SqlClient.SqlCommand(SQLQuery, ConnessioneSQLCorrente)
                                Comando.Transaction = TransazioneSQL
                                Comando.Parameters.Add("@NomeDominio", SqlDbType.VarChar).Value = NomeDominio
                                Comando.Parameters.Add("@NomeUtente", SqlDbType.VarChar).Value = NomeUtente

                                ErroreSuEsecuzioneQuery = False
                                PasSQLCorr = 5
                                Try
                                    Comando.ExecuteNonQuery()
                                Catch ex As Exception
                                    ErroreSuEsecuzioneQuery = True
                                    StringaErrore = "[" & NomeStoredProcedure & " - " & Right("0000" & PasSQLCorr.ToString, 4) & "] - " & ex.Message
                                    Connessione.Send(StringaErrore.ToString)
                                End Try

                            End If

                            ' Esce alla prima esecuzione fallita
                            If ErroreSuEsecuzioneQuery Then Exit For

                        End If
                    End If

                Next
            End If

        End If
        ' ***** Fine modifiche del 09/02/2006 *****

        Return Not (ErroreSuEsecuzioneQuery)

    End Function

    ''' <summary>
    ''' Applies the same delete-and-reinsert scheme as the administrators routine to
    ''' HardwareProfiliLocali, with a single NomeProfilo attribute per child node; a Nothing block
    ''' leaves the table untouched and returns True.
    ''' </summary>
    Public Function Tran_ScriviBloccoXMLProfiliLocaliInOggettoHardware(ByRef ConnessioneSQLCorrente As SqlConnection, ByRef TransazioneSQL As SqlTransaction, ByRef StringaErrore As SqlTypes.SqlString, ByRef SIDOperatore() As Byte, ByVal DataModifica As DateTime, ByVal SIDOrganizzazione As SqlTypes.SqlGuid, ByVal SIDHardware As SqlTypes.SqlGuid, ByVal ProfiliLocaliXML As XmlNode) As Boolean

        Dim Comando As SqlClient.SqlCommand
        Dim NomeStoredProcedure As String = "ScriviBloccoXMLProfiliLocaliInOggettoHardware"
        ' Row count returned by the lookup; zero selects insert, and any other value selects
        ' update.
        Dim ContaOccorrenze As Int32
        Dim NomeProfilo As String
        Dim PasSQLCorr As Int16 = 0
        Dim Connessione As SqlPipe = SqlContext.Pipe
        Dim SQLQuery As String

        Dim ErroreSuEsecuzioneQuery As Boolean = False
        Dim ReaderLettura As SqlDataReader = Nothing

        ContaOccorrenze = 0
        SQLQuery = ""
        If Not ProfiliLocaliXML Is Nothing Then
            ' Clears only the automatically maintained profiles of this organisation and hardware;
            ' if this fails, the loop is skipped and False is returned.
            SQLQuery = "delete from HardwareProfiliLocali"
            SQLQuery = SQLQuery & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            SQLQuery = SQLQuery & "   and SIDHardware = '" & SIDHardware.ToString & "'"
            SQLQuery = SQLQuery & "   and AggiornamentoAutomatico = 1"

            Comando = New SqlClient.SqlCommand(SQLQuery, ConnessioneSQLCorrente)
            Comando.Transaction = TransazioneSQL

            PasSQLCorr = 1
            Try
                Comando.ExecuteNonQuery()
            Catch ex As Exception
                ErroreSuEsecuzioneQuery = True
                StringaErrore = "[" & NomeStoredProcedure & " - " & Right("0000" & PasSQLCorr.ToString, 4) & "] - " & ex.Message
                Connessione.Send(StringaErrore.ToString)
            End Try

            If Not ErroreSuEsecuzioneQuery Then

                Dim SingoloProfilo As XmlNode
                For Each SingoloProfilo In ProfiliLocaliXML

                    ' A failed attribute read or lookup does not stop this loop. The error is
                    ' sent, and the next profile clears the flag again. A failed insert or update
                    ' ends the loop.
                    ErroreSuEsecuzioneQuery = False

                    PasSQLCorr = 2
                    Try
                        NomeProfilo = SingoloProfilo.Attributes("NomeProfilo").Value
                    Catch ex As Exception
                        ErroreSuEsecuzioneQuery = True
                        StringaErrore = "[" & NomeStoredProcedure & " - " & Right("0000" & PasSQLCorr.ToString, 4) & "] - " & ex.Message
                        Connessione.Send(StringaErrore.ToString)
                    End Try

                    If Not ErroreSuEsecuzioneQuery Then
                        ' Blank or whitespace-only profile names are skipped without error and
                        ' leave the flag False.
                        If Not NomeProfilo.Trim = "" Then
                            ' Sempre per prudezza limito la lunghezza dei parametri in ingresso
                            If Len(NomeProfilo) > 100 Then NomeProfilo = Left(NomeProfilo, 100)
                            ' Names over 100 characters keep their first 100, so a 130-character
                            ' name is looked up and stored as 100 characters; the count is reset
                            ' per profile so a previous node's result cannot carry over.
                            ContaOccorrenze = 0
                            ' count(*) always yields one row, so HasRows holds whenever the query
                            ' runs; the name comparison is trimmed and case-insensitive, as in the
                            ' administrators routine.
                            SQLQuery = "select count(*)"
                            SQLQuery = SQLQuery & " from HardwareProfiliLocali"
                            SQLQuery = SQLQuery & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                            SQLQuery = SQLQuery & "   and SIDHardware = '" & SIDHardware.ToString & "'"
                            SQLQuery = SQLQuery & "   and upper(ltrim(rtrim(NomeProfilo))) = upper(ltrim(rtrim(@NomeProfilo)))"

                            Comando = New SqlClient.SqlCommand(SQLQuery, ConnessioneSQLCorrente)
                            Comando.Transaction = TransazioneSQL
                            Comando.Parameters.Add("@NomeProfilo", SqlDbType.VarChar).Value = NomeProfilo

                            PasSQLCorr = 3
                            Try
                                ReaderLettura = Comando.ExecuteReader()
                            Catch ex As Exception
                                ErroreSuEsecuzioneQuery = True
                                StringaErrore = "[" & NomeStoredProcedure & " - " & Right("0000" & PasSQLCorr.ToString, 4) & "] - " & ex.Message
                                Connessione.Send(StringaErrore.ToString)
                            End Try

                            If Not ErroreSuEsecuzioneQuery Then
                                With ReaderLettura
                                    If .HasRows Then
                                        .Read()
                                        ContaOccorrenze = .GetInt32(0)
                                    End If
                                    ' Closed before the insert or update, because the connection
                                    ' cannot run another command while this reader is open.
                                    .Close()
                                End With

                                If ContaOccorrenze = 0 Then
                                    ' il profilo non c'è e quindi procede alla sua inserzione.
                                    SQLQuery = "insert into HardwareProfiliLocali (SIDOrganizzazione, SIDHardware, NomeProfilo, AggiornamentoAutomatico, SIDOperatoreModifica, DataModifica)"
                                    SQLQuery = SQLQuery & " values ('" & SIDOrganizzazione.ToString & "',"
                                    SQLQuery = SQLQuery & " '" & SIDHardware.ToString & "',"
                                    SQLQuery = SQLQuery & " @NomeProfilo,"
                                    SQLQuery = SQLQuery & "1, "
                                    SQLQuery = SQLQuery & BinaryToSQLString(SIDOperatore) & ","
                                    SQLQuery = SQLQuery & TimeToSQLString(DataModifica) & ")"

                                    Comando = New SqlClient.SqlCommand(SQLQuery, ConnessioneSQLCorrente)
                                    Comando.Transaction = TransazioneSQL
                                    Comando.Parameters.Add("@NomeProfilo", SqlDbType.VarChar).Value = NomeProfilo

                                    PasSQLCorr = 4
                                    Try
                                        Comando.ExecuteNonQuery()
                                    Catch ex As Exception
                                        ErroreSuEsecuzioneQuery = True
                                        StringaErrore = "[" & NomeStoredProcedure & " - " & Right("0000" & PasSQLCorr.ToString, 4) & "] - " & ex.Message
                                        Connessione.Send(StringaErrore.ToString)
                                    End Try

                                Else    ' il profilo c'è già
                                    ' Updates every matching row, so stored duplicates that differ
                                    ' only by case or spacing all get the flag set to 1 together
                                    ' with the new operator and date.
                                    SQLQuery = "update HardwareProfiliLocali"
                                    SQLQuery = SQLQuery & " set AggiornamentoAutomatico = 1,"
                                    SQLQuery = SQLQuery & "   SIDOperatoreModifica = " & BinaryToSQLString(SIDOperatore) & ","
                                    SQLQuery = SQLQuery & "   DataModifica =" & TimeToSQLString(DataModifica)
                                    SQLQuery = SQLQuery & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                    SQLQuery = SQLQuery & "   and SIDHardware = '" & SIDHardware.ToString & "'"
                                    SQLQuery = SQLQuery & "   and upper(rtrim(ltrim(NomeProfilo))) = upper(rtrim(ltrim(@NomeProfilo)))"

                                    Comando = New SqlClient.SqlCommand(SQLQuery, ConnessioneSQLCorrente)
                                    Comando.Transaction = TransazioneSQL
                                    Comando.Parameters.Add("@NomeProfilo", SqlDbType.VarChar).Value = NomeProfilo

                                    PasSQLCorr = 5
                                    Try
                                        Comando.ExecuteNonQuery()
                                    Catch ex As Exception
                                        ErroreSuEsecuzioneQuery = True
                                        StringaErrore = "[" & NomeStoredProcedure & " - " & Right("0000" & PasSQLCorr.ToString, 4) & "] - " & ex.Message
                                        Connessione.Send(StringaErrore.ToString)
                                    End Try

                                End If

                                ' Esce alla prima esecuzione fallita
                                If ErroreSuEsecuzioneQuery Then Exit For

                            End If
                        End If
                    End If

                Next

            End If
        End If

        ' True unless the error flag is still set at the end: after a failed delete, after a
        ' failed insert or update that ended the loop, or after a failed read or lookup on the
        ' last profile.
        Return Not (ErroreSuEsecuzioneQuery)

    End Function

#End Region


#End Region

End Module
