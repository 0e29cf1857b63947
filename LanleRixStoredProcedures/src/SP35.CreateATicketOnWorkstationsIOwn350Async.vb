Imports System.Data.SqlClient

Partial Public Class SP35

  ''' <summary>
  ''' Creates the ticket and returns nothing: the outcome is left in ErroreFunzione_internal,
  ''' NumeroErrore_internal and StringaErrore_internal, and on success also in
  ''' AnnoRiferimento_internal and NumeroChiamata_internal. Callers read those fields after the
  ''' call. Schema_internal must be set first, or resolving the procedure name fails before any
  ''' error handling.
  ''' </summary>
  Friend Sub SPCreateATicketOnWorkstationsIOwn350_ASYNC(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid, ByVal TipoOggetto As TipoOggettoChiamata, ByVal SIDOggetto As Guid, ByVal SIDPostazioneContatto As Guid, ByVal NomeContattoAlternativo As String, ByVal TelefonoContattoAlternativo As String, ByVal EMailContattoAlternativo As String, ByVal IndirizzoContattoAlternativo As String, ByVal NoteContattoAlternativo As String, ByVal SIDTipoProblema1 As Guid, ByVal SIDTipoProblema2 As Guid, ByVal SIDTipoProblema3 As Guid, ByVal TitoloProblema As String, ByVal NoteProblema As String, ByVal SIDFornitoreSupporto As Guid, ByVal SIDContratto As Guid, ByVal SIDCopertura As Guid, ByVal SIDPriorità As Guid, ByVal CodiceChiamataEsterna As String, ByVal DataScadenzaAttività As Date, ByVal SIDTipoGruppoSupporto1 As Guid, ByVal SIDTipoGruppoSupporto2 As Guid, ByVal SIDGruppoSupporto As Guid, ByVal SIDFlag1 As Guid, ByVal NoteFlag1 As String, ByVal SIDFlag2 As Guid, ByVal NoteFlag2 As String, ByVal SIDFlag3 As Guid, ByVal NoteFlag3 As String, ByVal XMLCondivisioni As XElement, ByVal XMLDocumenti As XElement)

    ' inizializzazione dello stored e degli oggetti per poter utilizzare lo stored 
    Dim SPAsincrono As New SP(ConnectionTimeOut_internal)

    Dim Connessione As SqlConnection
    Dim Comando As SqlCommand

    Dim ErroreDiConnessione As Boolean

    Dim RisultatoAsincrono As IAsyncResult


    ' inizializzazione delle variabili interne

    NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPCreateATicketOnWorkstationsIOwn).NomeOggetto

    ' StringaErrore_internal is not cleared here. Text left from a previous call remains until a
    ' later step overwrites it.
    ErroreFunzione_internal = False
    NumeroErrore_internal = 0


    ' connessione al database

    Connessione = New SqlConnection(StringaConnessioneAsincrona(NomeServer, NomeDataBase))

    Try
      Connessione.Open()
    Catch ExcErroreDiConnessione As Exception
      ErroreDiConnessione = True
      StringaErrore_internal = ExcErroreDiConnessione.Message
    End Try

    ' If the connection fails, NumeroErrore_internal stays 0 and StringaErrore_internal holds the
    ' exception message. ErroreFunzione_internal is set only in the final Else.
    If ErroreDiConnessione = False Then
      Try

      ' verifica della presenza della procedura nel database 

      ' costruzione della stringa SQL di ricerca della stored

      StringaSQL_internal = "Select * from Sysobjects"
      StringaSQL_internal += " where id = object_id(@NomeOggetto)"

      Comando = New SqlCommand(StringaSQL_internal, Connessione)
      ' The name is passed as a parameter instead of being concatenated into the query text. The
      ' brackets let object_id resolve names containing spaces or special characters, and the
      ' lookup only ever checks the dbo schema.
      Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando_internal & "]"

      Try
        TabellaSQL_internal = Comando.ExecuteReader
      Catch ExcEsecuzione As Exception
        ErroreFunzione_internal = True
        StringaErrore_internal = ExcEsecuzione.Message
      End Try

      If ErroreFunzione_internal = False Then

        ' The reader is closed before the procedure command runs on the same connection, because a
        ' connection without multiple active result sets allows only one open reader.
        With TabellaSQL_internal
          If .HasRows = True Then
            ' la stored è presente nel DB
            StringaErrore_internal = ""
            ErroreFunzione_internal = False
          Else
            ' la stored non è presente
            ErroreFunzione_internal = True
            ' A missing procedure sets an error but leaves NumeroErrore_internal at 0.
            StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
          End If

          ' chiusura del cursore
          .Close()
        End With
      End If

      ' se la verifica della presenza della stored ha dato esito positivo
      ' si procede con l'esecuzione della stessa

      If ErroreFunzione_internal = False Then

        Try
          Comando = New SqlCommand(NomeComando_internal, Connessione)
          Comando.CommandType = CommandType.StoredProcedure
        Catch ExcComando As Exception
          ErroreFunzione_internal = True
          StringaErrore_internal = ExcComando.Message
        End Try

        If ErroreFunzione_internal = False Then

          ' definizione dei parametri di ritorno della stored
          ' @Ritorno, @StringaErrore

          ' specifica del parametro @Ritorno
          NomeParametroSQL_internal = "@Ritorno"
          TipoParametroSQL_internal = SqlDbType.Int
          ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ParametroSQL_internal.Value = 0
          ' Value is assigned before Direction becomes Output, so the 0 is never sent. The result
          ' is read back after execution.
          ParametroSQL_internal.Direction = ParameterDirection.Output

          NomeParametroSQL_internal = "@StringaErrore"
          TipoParametroSQL_internal = SqlDbType.NVarChar
          ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ' A variable-length output parameter needs an explicit Size, or SqlClient rejects the
          ' command. 4000 is the largest non-max NVarChar length, so longer procedure messages are
          ' cut.
          ParametroSQL_internal.Size = 4000
          ParametroSQL_internal.Value = ""
          ParametroSQL_internal.Direction = ParameterDirection.Output

          ' definizione dei parametri della stored
          ' @SwTestaDirittiEsecuzione

          NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
          TipoParametroSQL_internal = SqlDbType.Bit
          ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ' Bit carries the Boolean as 1 or 0.
          Comando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

          ' impostazione degli altri parametri

          NomeParametroSQL_internal = "@SIDOrganizzazione"
          TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
          ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          Comando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

          NomeParametroSQL_internal = "@SIDTipoChiamata"
          TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
          ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata

          ' The year comes back as SmallInt and the number as Int. The receiving fields are
          ' Integer and Long, so both always fit.
          NomeParametroSQL_internal = "@O_AnnoRiferimento"
          TipoParametroSQL_internal = SqlDbType.SmallInt
          ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          Comando.Parameters(NomeParametroSQL_internal).Direction = ParameterDirection.Output

          NomeParametroSQL_internal = "@O_NumeroChiamata"
          TipoParametroSQL_internal = SqlDbType.Int
          ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          Comando.Parameters(NomeParametroSQL_internal).Direction = ParameterDirection.Output

          NomeParametroSQL_internal = "@TipoOggetto"
          TipoParametroSQL_internal = SqlDbType.TinyInt
          ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ' TinyInt holds 0 to 255. CByte throws OverflowException for an enum value outside that
          ' range, and this happens outside any Catch, so the exception reaches the caller.
          Comando.Parameters(NomeParametroSQL_internal).Value = CByte(TipoOggetto)

          NomeParametroSQL_internal = "@SIDOggetto"
          TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
          ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          Comando.Parameters(NomeParametroSQL_internal).Value = SIDOggetto

          NomeParametroSQL_internal = "@SIDPostazioneContatto"
          TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
          ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          Comando.Parameters(NomeParametroSQL_internal).Value = SIDPostazioneContatto

          ' String parameters get no Size, so SqlClient sizes each one from its value. A Nothing
          ' string leaves Value null, which SqlClient treats as an argument not supplied rather
          ' than as SQL NULL.
          NomeParametroSQL_internal = "@NomeContattoAlternativo"
          TipoParametroSQL_internal = SqlDbType.NVarChar
          ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          Comando.Parameters(NomeParametroSQL_internal).Value = NomeContattoAlternativo

          NomeParametroSQL_internal = "@TelefonoContattoAlternativo"
          TipoParametroSQL_internal = SqlDbType.VarChar
          ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          Comando.Parameters(NomeParametroSQL_internal).Value = TelefonoContattoAlternativo

          NomeParametroSQL_internal = "@EMailContattoAlternativo"
          TipoParametroSQL_internal = SqlDbType.VarChar
          ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          Comando.Parameters(NomeParametroSQL_internal).Value = EMailContattoAlternativo

          NomeParametroSQL_internal = "@IndirizzoContattoAlternativo"
          TipoParametroSQL_internal = SqlDbType.NVarChar
          ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          Comando.Parameters(NomeParametroSQL_internal).Value = IndirizzoContattoAlternativo

          NomeParametroSQL_internal = "@NoteContattoAlternativo"
          TipoParametroSQL_internal = SqlDbType.NVarChar
          ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          Comando.Parameters(NomeParametroSQL_internal).Value = NoteContattoAlternativo

          NomeParametroSQL_internal = "@SIDTipoProblema1"
          TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
          ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema1

          NomeParametroSQL_internal = "@SIDTipoProblema2"
          TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
          ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema2

          NomeParametroSQL_internal = "@SIDTipoProblema3"
          TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
          ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema3

          NomeParametroSQL_internal = "@TitoloProblema"
          TipoParametroSQL_internal = SqlDbType.NVarChar
          ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          Comando.Parameters(NomeParametroSQL_internal).Value = TitoloProblema

          NomeParametroSQL_internal = "@NoteProblema"
          TipoParametroSQL_internal = SqlDbType.NVarChar
          ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          Comando.Parameters(NomeParametroSQL_internal).Value = NoteProblema

          NomeParametroSQL_internal = "@SIDFornitoreSupporto"
          TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
          ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          Comando.Parameters(NomeParametroSQL_internal).Value = SIDFornitoreSupporto

          NomeParametroSQL_internal = "@SIDContratto"
          TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
          ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          Comando.Parameters(NomeParametroSQL_internal).Value = SIDContratto

          NomeParametroSQL_internal = "@SIDCopertura"
          TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
          ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          Comando.Parameters(NomeParametroSQL_internal).Value = SIDCopertura

          NomeParametroSQL_internal = "@SIDPriorità"
          TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
          ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          Comando.Parameters(NomeParametroSQL_internal).Value = SIDPriorità

          NomeParametroSQL_internal = "@CodiceChiamataEsterna"
          TipoParametroSQL_internal = SqlDbType.NVarChar
          ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          Comando.Parameters(NomeParametroSQL_internal).Value = CodiceChiamataEsterna

          NomeParametroSQL_internal = "@DataScadenzaAttività"
          TipoParametroSQL_internal = SqlDbType.DateTime
          ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ' SqlDbType.DateTime only accepts dates from year 1753 onward. An earlier value such as
          ' Date.MinValue fails when the command runs, and the failure surfaces through the catch
          ' around BeginExecuteNonQuery.
          Comando.Parameters(NomeParametroSQL_internal).Value = DataScadenzaAttività

          NomeParametroSQL_internal = "@SIDTipoGruppoSupporto1"
          TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
          ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoGruppoSupporto1

          NomeParametroSQL_internal = "@SIDTipoGruppoSupporto2"
          TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
          ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoGruppoSupporto2

          NomeParametroSQL_internal = "@SIDGruppoSupporto"
          TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
          ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          Comando.Parameters(NomeParametroSQL_internal).Value = SIDGruppoSupporto

          NomeParametroSQL_internal = "@SIDFlag1"
          TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
          ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          Comando.Parameters(NomeParametroSQL_internal).Value = SIDFlag1

          NomeParametroSQL_internal = "@NoteFlag1"
          TipoParametroSQL_internal = SqlDbType.NVarChar
          ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          Comando.Parameters(NomeParametroSQL_internal).Value = NoteFlag1

          NomeParametroSQL_internal = "@SIDFlag2"
          TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
          ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          Comando.Parameters(NomeParametroSQL_internal).Value = SIDFlag2

          NomeParametroSQL_internal = "@NoteFlag2"
          TipoParametroSQL_internal = SqlDbType.NVarChar
          ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          Comando.Parameters(NomeParametroSQL_internal).Value = NoteFlag2

          NomeParametroSQL_internal = "@SIDFlag3"
          TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
          ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          Comando.Parameters(NomeParametroSQL_internal).Value = SIDFlag3

          NomeParametroSQL_internal = "@NoteFlag3"
          TipoParametroSQL_internal = SqlDbType.NVarChar
          ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          Comando.Parameters(NomeParametroSQL_internal).Value = NoteFlag3

          NomeParametroSQL_internal = "@XMLCondivisioni"
          TipoParametroSQL_internal = SqlDbType.Xml
          ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ' Both XML arguments must not be Nothing. ToString on Nothing throws out of the method,
          ' after the Finally below has closed the connection.
          Comando.Parameters(NomeParametroSQL_internal).Value = XMLCondivisioni.ToString

          NomeParametroSQL_internal = "@XMLDocumenti"
          TipoParametroSQL_internal = SqlDbType.Xml
          ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          Comando.Parameters(NomeParametroSQL_internal).Value = XMLDocumenti.ToString

          Try
            RisultatoAsincrono = Comando.BeginExecuteNonQuery
          Catch ExcEsecuzione As Exception
            ErroreFunzione_internal = True
            ' 1001 is a positive number, so after a failure here NumeroErrore_internal alone looks
            ' like a success code. Callers must test ErroreFunzione_internal, not the sign of
            ' NumeroErrore_internal.
            NumeroErrore_internal = 1001
            StringaErrore_internal = ExcEsecuzione.Message
          End Try

          ' The wait is synchronous. The helper returns False when AsyncQueryTimeOut_internal runs
          ' out before the asynchronous call completes.
          If ErroreFunzione_internal = False Then

            ' attesa sincrona del completamento della query

            If SPAsincrono.AttendiRitardoQueryAsincrona(RisultatoAsincrono, AsyncQueryTimeOut_internal, SleepThreadTimeOut_internal) = True Then

              ' la query ha terminato la propria esecuzione entro il lasso di tempo prestabilito

              ' lettura dei valori di ritorno dello stored, in particolare il valore di ritorno ed il messaggio di errore

              ' tutte le stored terminano con il valore di ritorno che identifica la riuscita 
              ' della procedura stessa

              Try
                ' Output parameters such as @Ritorno and @O_NumeroChiamata only receive their
                ' values once EndExecuteNonQuery completes. All reads of them below must stay
                ' after this call.
                Comando.EndExecuteNonQuery(RisultatoAsincrono)
              Catch ExcEsecuzione As Exception
                ErroreFunzione_internal = True
                NumeroErrore_internal = 1001
                StringaErrore_internal = ExcEsecuzione.Message
              End Try

              If ErroreFunzione_internal = False Then

                ' lettura del parametro @Ritorno

                Try
                  ' Value is an Object and is converted implicitly. A DBNull return fails the
                  ' conversion and gives -1, which also skips the error description lookup further
                  ' down.
                  NumeroErrore_internal = Comando.Parameters("@Ritorno").Value
                Catch ExcValoreRitorno As Exception
                  NumeroErrore_internal = -1
                  StringaErrore_internal = ExcValoreRitorno.Message
                End Try

                ' lettura del parametro @StringaErrore

                Try
                  ' A DBNull @StringaErrore cannot convert to String, so the catch turns it into
                  ' an empty string rather than an error.
                  StringaErrore_internal = Comando.Parameters("@StringaErrore").Value
                Catch ExcStringaErrore As Exception
                  ' la procedura è stata eseguita correttamente
                  ' ma non è stata impostata la variabile @StringaErrore 
                  StringaErrore_internal = ""
                End Try

                ' gestione del risultato delle procedure 
                ' i valori positivi del risultato indicano una ESECUZIONE CORRETTA 
                ' mentre un valore nullo o negativo del risultato indica un errore

                If NumeroErrore_internal > 0 Then
                  ' esecuzione corretta della procedura
                  ErroreFunzione_internal = False
                Else
                  ' in tutti gli altri casi il risultato implica errore 

                  ' Il numero dell'errore ed il messaggio relativo
                  ' sono già stati assegnati dalla lettura degli output della stored

                  ErroreFunzione_internal = True
                End If

                ' se il risultato è positivo la chiamata è stata creata:
                ' lettura dell'anno di riferimento e del numero della chiamata

                If NumeroErrore_internal > 0 Then

                  ' lettura del parametro @O_AnnoRiferimento

                  Try
                    ' If the output cannot be read, AnnoRiferimento is used instead. The same
                    ' applies to NumeroChiamata below.
                    AnnoRiferimento_internal = Comando.Parameters("@O_AnnoRiferimento").Value
                  Catch ExcAnnoRiferimento As Exception
                    AnnoRiferimento_internal = AnnoRiferimento
                  End Try

                  ' lettura del parametro @O_NumeroChiamata

                  Try
                    NumeroChiamata_internal = Comando.Parameters("@O_NumeroChiamata").Value
                  Catch ExcNumeroChiamata As Exception
                    NumeroChiamata_internal = NumeroChiamata
                  End Try

                  ' if the TicketOpeningMail failed but the Ticket has been opened (code 20)
                  ' then the value of Error returns anyway > 0 and the ticket number must be
                  ' shown to the final user ; so the value returned by this query is a warning
                  ' not an error

                  ' the warning is returned in the error string (StringaErrore)

                  If NumeroErrore_internal <> 20 Then
                    ' On success the message ends with the ticket code built as type code, number
                    ' and year joined by dashes. For example, type code "C", number 125 and year 7
                    ' give "C-125-7.".
                    StringaErrore_internal = My.Resources.Ticket_creato_correttamente_con_il_codice & " " & FunzioniComuni35.LeggiDatiTicket_CodiceTipoChiamata350(NomeServer, NomeDataBase, ConnectionTimeOut_internal, SIDOrganizzazione, SIDTipoChiamata) & "-" & NumeroChiamata_internal & "-" & AnnoRiferimento_internal & "."
                  Else
                    StringaErrore_internal = My.Resources.Ticket_creato_correttamente_con_il_codice & " " & FunzioniComuni35.LeggiDatiTicket_CodiceTipoChiamata350(NomeServer, NomeDataBase, ConnectionTimeOut_internal, SIDOrganizzazione, SIDTipoChiamata) & "-" & NumeroChiamata_internal & "-" & AnnoRiferimento_internal & " " & My.Resources.ma_almeno_un_invio_email_è_fallito & "."
                  End If

                ElseIf NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then

                  ' Zero and every negative code other than -1 and -2 get their text from
                  ' StringaDescrizioneErrore35, which replaces whatever the procedure put in
                  ' @StringaErrore. For -1 and -2 the message already read is kept.
                  StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)

                End If

              End If

            Else
              ' la query non è stata completata; è stato superato il limite di attesa impostato
              SPAsincrono.AnnullaQueryAsincrona(Comando, RisultatoAsincrono)
              ErroreFunzione_internal = True
              ' -1002 marks a timeout. In that case the call is cancelled and the output
              ' parameters are never read.
              NumeroErrore_internal = -1002
              StringaErrore_internal = My.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati
            End If

          End If

        End If

      End If

      ' a questo punto lo stored procedure è stato elaborato ;
      ' il risultato dell'esecuzione è identificato dalle variabili di errore 
      ' della classe a cui fare riferimento nell'utilizzo della stessa

      ' prima di concludere occorre chiudere la connessione al db

      Finally
        Connessione.Close()
      End Try

    Else
      ' condizione di errore di connessione al database

      ' riferimento del codice di errore della classe
      ErroreFunzione_internal = True

    End If

  End Sub

End Class
