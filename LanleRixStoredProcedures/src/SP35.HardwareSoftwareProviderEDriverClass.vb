Imports System.Data.SqlClient

Partial Public Class SP35


#Region " SPHardwareSoftwareProviderElimina"
    Friend Sub SPHardwareSoftwareProviderElimina350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SoftwareProvider As String)
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPHardwareSoftwareProviderElimina).NomeOggetto

        ' *******************************************
        ' NOTA ALL'UTENTE:
        ' NON modificare questa funzione
        ' Se occorre aggiornare la procedura, 
        ' aggiornare invece la componente stessa
        ' e rigenerarla
        ' *******************************************

        ' inizializza la variabile che gestisce gli errori della funzione
        ErroreFunzione_internal = False

        ' inizializza la variabile che gestisce il numero degli errori della funzione
        NumeroErrore_internal = 0

        ' definizione della connessione
        Dim cn As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        ' Apre la connessione
        Dim ErroreApriConnessione As Boolean
        ' If opening fails, no later step runs. The message is kept, the error flag is set in the
        ' final Else, and NumeroErrore stays 0.
        Try
            cn.Open()
        Catch ex As Exception
            ErroreApriConnessione = True

            ' imposta la stringa di errore
            StringaErrore_internal = ex.Message
        End Try

        ' Se la connessione e' corretta
        If Not ErroreApriConnessione Then

            ' In caso la procedura sia di tipo speciale, 
            ' occorre testare la sua presenza nella versione del database

            StringaSQL_internal = "Select * from Sysobjects"
            ' object_id gives NULL for a name that matches no object, so the query returns one row
            ' or none and the object's type is never checked.
            StringaSQL_internal &= " where id = object_id(@NomeOggetto)"
            Dim cm As SqlCommand = New SqlCommand(StringaSQL_internal, cn)
            ' The name is bracket-quoted and placed in the dbo schema, so the check only finds a
            ' procedure in dbo. The procedure itself is later called by the bare name.
            cm.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando_internal & "]"

            ' legge il contenuto della tabella
            Try
                TabellaSQL_internal = cm.ExecuteReader
            Catch ex As Exception

                ' aggiorna la variabile che gestisce gle errori della funzione
                ' e imposta la stringa di errore
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try

            ' Se la lettura della tabella e' andata a buon fine
            If Not ErroreFunzione_internal Then

                ' Se l'oggetto e' presente
                With TabellaSQL_internal
                    ' Only the presence of a row matters; its columns are never read. A missing
                    ' procedure ends the call with the resource message and NumeroErrore still 0.
                    If .HasRows Then

                        ' ritorna senza errori
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False

                    Else

                        ' altrimenti esce con un errore che segnala l'impossibilita'
                        ' ad eseguire la routine per incompatibilita' dei dati

                        ' Risorsa: Messaggio di errore visualizzato quando una procedura software non e'
                        ' disponibile per la versione corrente del database.
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If

                    ' chiude la tabella
                    .Close()
                End With

            End If

            ' crea il connettore del comando
            If Not ErroreFunzione_internal Then
                ' The reader is closed above before this command is built. By default a connection
                ' allows only one open reader, so the procedure could not run while the check
                ' reader was still open.
                Try
                    ' crea il comando
                    cm = New SqlCommand(NomeComando_internal, cn)
                    ' cm now refers to the new command, so the parameters below go into a fresh
                    ' collection and not into the one holding @NomeOggetto.
                    cm.CommandType = CommandType.StoredProcedure
                Catch ex As Exception

                    ' aggiorna la variabile che gestisce gle errori della funzione
                    ' e imposta la stringa di errore
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try
            End If

            ' imposta i parametri
            If Not ErroreFunzione_internal Then
                ' parametro di ritorno
                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = SqlDbType.Int
                ' @Ritorno is added as Output, not ReturnValue. The procedure must therefore
                ' declare it as an OUTPUT parameter and assign it, because a RETURN value is not
                ' captured here.
                ParametroSQL_internal = cm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ParametroSQL_internal.Direction = ParameterDirection.Output

                ' Parametro Stringa Errore
                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = cm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' Variable-length output parameters need an explicit Size, or SqlClient refuses to
                ' run the command. Text longer than 4000 characters comes back cut to 4000.
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = cm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' Passed through unchanged as a bit. Its meaning is left to the procedure.
                cm.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione


                NomeParametroSQL_internal = "@SoftwareProvider"
                TipoParametroSQL_internal = SqlDbType.VarChar
                ParametroSQL_internal = cm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' No Size is set, so SqlClient sizes the VarChar from the value. A Nothing value
                ' leaves the parameter out of the call, and the procedure then uses its default or
                ' reports the parameter as missing.
                cm.Parameters(NomeParametroSQL_internal).Value = SoftwareProvider

                ' Esegue la query
                Try

                    ' Esegue la query
                    cm.ExecuteNonQuery()

                Catch ex As Exception

                    ' aggiorna la variabile che gestisce gle errori della funzione
                    ' e imposta la stringa di errore
                    ErroreFunzione_internal = True
                    ' 1001 marks an exception thrown by the call itself, such as a SQL error or a
                    ' timeout. The output parameters are not read in this case, and 1001 is not
                    ' passed to StringaDescrizioneErrore35.
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = ex.Message
                End Try

                ' legge il valore di ritorno
                If Not ErroreFunzione_internal Then

                    ' legge il valore di ritorno
                    Try
                        ' If the procedure leaves @Ritorno NULL, the value is DBNull, CInt throws,
                        ' and the code becomes -1.
                        NumeroErrore_internal = CInt(cm.Parameters("@Ritorno").Value)
                    Catch ex As Exception
                        NumeroErrore_internal = -1
                        StringaErrore_internal = ex.Message
                    End Try

                    ' legge il valore della stringa di errore in uscita dalla SP
                    ' inserito nella descrizione dell'errore
                    Try
                        ' This replaces any message stored by the previous step. A NULL output
                        ' makes CStr throw, which leaves an empty string.
                        StringaErrore_internal = CStr(cm.Parameters("@StringaErrore").Value)
                    Catch ex As Exception
                        StringaErrore_internal = ""
                    End Try

                    ' interpreta il codice di ritorno
                    If NumeroErrore_internal > 0 Then
                        ' indica l'avvenuta esecuzione
                        ' della procedura senza la presenza di errori
                        ErroreFunzione_internal = False
                    Else
                        ' segnala la presenza di un errore
                        ErroreFunzione_internal = True
                    End If

                    ' se occorre aggiorna la stringa di errore
                    If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                        ' Only a positive code counts as success. For example, 1 means success,
                        ' while 0 and any negative value mean error. For every code except -1 and
                        ' -2 the message becomes the text StringaDescrizioneErrore35 gives for
                        ' that code, even on success. With -1 or -2 the current message is kept.
                        StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                    End If

                End If

            End If

            ' chiude la connessione
            cn.Close()

        Else

            ' segnala l'errore di apertura della connessione
            ErroreFunzione_internal = True

        End If

    End Sub
#End Region
#Region " SPHardwareDriverClassCreaOModifica"
    ''' <summary>
    ''' Runs the procedure that creates or updates a hardware driver class. It follows the same
    ''' steps and leaves its outcome in the same fields as SPHardwareSoftwareProviderElimina350.
    ''' Only the parameters passed to the procedure differ.
    ''' </summary>
    Friend Sub SPHardwareDriverClassCreaOModifica350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal DriverClass As String, ByVal TipoIcona As Byte(), ByVal DescrizioneDriverClass As String)
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPHardwareDriverClassCreaOModifica).NomeOggetto

        ' *******************************************
        ' NOTA ALL'UTENTE:
        ' NON modificare questa funzione
        ' Se occorre aggiornare la procedura, 
        ' aggiornare invece la componente stessa
        ' e rigenerarla
        ' *******************************************

        ' inizializza la variabile che gestisce gli errori della funzione
        ErroreFunzione_internal = False

        ' inizializza la variabile che gestisce il numero degli errori della funzione
        NumeroErrore_internal = 0

        ' definizione della connessione
        Dim cn As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        ' Apre la connessione
        Dim ErroreApriConnessione As Boolean
        ' A failed open skips every later step and leaves NumeroErrore at 0.
        Try
            cn.Open()
        Catch ex As Exception
            ErroreApriConnessione = True

            ' imposta la stringa di errore
            StringaErrore_internal = ex.Message
        End Try

        ' Se la connessione e' corretta
        If Not ErroreApriConnessione Then

            ' In caso la procedura sia di tipo speciale, 
            ' occorre testare la sua presenza nella versione del database

            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal &= " where id = object_id(@NomeOggetto)"
            Dim cm As SqlCommand = New SqlCommand(StringaSQL_internal, cn)
            ' The existence check only finds the procedure in the dbo schema.
            cm.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando_internal & "]"

            ' legge il contenuto della tabella
            Try
                TabellaSQL_internal = cm.ExecuteReader
            Catch ex As Exception

                ' aggiorna la variabile che gestisce gle errori della funzione
                ' e imposta la stringa di errore
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try

            ' Se la lettura della tabella e' andata a buon fine
            If Not ErroreFunzione_internal Then

                ' Se l'oggetto e' presente
                With TabellaSQL_internal
                    ' A missing procedure ends the call with the resource message and NumeroErrore
                    ' at 0.
                    If .HasRows Then

                        ' ritorna senza errori
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False

                    Else

                        ' altrimenti esce con un errore che segnala l'impossibilita'
                        ' ad eseguire la routine per incompatibilita' dei dati

                        ' Risorsa: Messaggio di errore visualizzato quando una procedura software non e'
                        ' disponibile per la versione corrente del database.
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If

                    ' chiude la tabella
                    .Close()
                End With

            End If

            ' crea il connettore del comando
            If Not ErroreFunzione_internal Then
                ' The check reader was closed above, so this connection is free to run the
                ' procedure.
                Try
                    ' crea il comando
                    cm = New SqlCommand(NomeComando_internal, cn)
                    cm.CommandType = CommandType.StoredProcedure
                Catch ex As Exception

                    ' aggiorna la variabile che gestisce gle errori della funzione
                    ' e imposta la stringa di errore
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try
            End If

            ' imposta i parametri
            If Not ErroreFunzione_internal Then
                ' parametro di ritorno
                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = cm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ' The procedure must assign @Ritorno as an OUTPUT parameter; a RETURN value is not
                ' read.
                ParametroSQL_internal.Direction = ParameterDirection.Output

                ' Parametro Stringa Errore
                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = cm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' The output string needs an explicit Size; text longer than 4000 characters is
                ' cut.
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = cm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                cm.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione


                NomeParametroSQL_internal = "@DriverClass"
                TipoParametroSQL_internal = SqlDbType.VarChar
                ParametroSQL_internal = cm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' VarChar with no Size is sized from the value. Nothing omits the parameter from
                ' the call.
                cm.Parameters(NomeParametroSQL_internal).Value = DriverClass


                NomeParametroSQL_internal = "@TipoIcona"
                ' Image carries the byte array as binary data. Nothing omits the parameter, and an
                ' empty array is sent as zero bytes.
                TipoParametroSQL_internal = SqlDbType.Image
                ParametroSQL_internal = cm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                cm.Parameters(NomeParametroSQL_internal).Value = TipoIcona


                NomeParametroSQL_internal = "@DescrizioneDriverClass"
                TipoParametroSQL_internal = SqlDbType.VarChar
                ParametroSQL_internal = cm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' Sized from the value like DriverClass. Nothing omits the parameter from the
                ' call.
                cm.Parameters(NomeParametroSQL_internal).Value = DescrizioneDriverClass

                ' Esegue la query
                Try

                    ' Esegue la query
                    cm.ExecuteNonQuery()

                Catch ex As Exception

                    ' aggiorna la variabile che gestisce gle errori della funzione
                    ' e imposta la stringa di errore
                    ErroreFunzione_internal = True
                    ' An exception from the call gives 1001, and the outputs are not read.
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = ex.Message
                End Try

                ' legge il valore di ritorno
                If Not ErroreFunzione_internal Then

                    ' legge il valore di ritorno
                    Try
                        ' A NULL @Ritorno makes CInt throw and gives -1.
                        NumeroErrore_internal = CInt(cm.Parameters("@Ritorno").Value)
                    Catch ex As Exception
                        NumeroErrore_internal = -1
                        StringaErrore_internal = ex.Message
                    End Try

                    ' legge il valore della stringa di errore in uscita dalla SP
                    ' inserito nella descrizione dell'errore
                    Try
                        ' This replaces the message from the step above. A NULL output leaves an
                        ' empty string.
                        StringaErrore_internal = CStr(cm.Parameters("@StringaErrore").Value)
                    Catch ex As Exception
                        StringaErrore_internal = ""
                    End Try

                    ' interpreta il codice di ritorno
                    If NumeroErrore_internal > 0 Then
                        ' indica l'avvenuta esecuzione
                        ' della procedura senza la presenza di errori
                        ErroreFunzione_internal = False
                    Else
                        ' segnala la presenza di un errore
                        ErroreFunzione_internal = True
                    End If

                    ' se occorre aggiorna la stringa di errore
                    If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                        ' Success needs a code above 0. Every code except -1 and -2 gets its text
                        ' from StringaDescrizioneErrore35, success codes included.
                        StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                    End If

                End If

            End If

            ' chiude la connessione
            cn.Close()

        Else

            ' segnala l'errore di apertura della connessione
            ErroreFunzione_internal = True

        End If

    End Sub
#End Region
#Region " SPHardwareDriverClassElimina"
    ''' <summary>
    ''' Runs the procedure that deletes a hardware driver class. Apart from taking only DriverClass,
    ''' it follows the same steps and leaves its outcome in the same fields as
    ''' SPHardwareSoftwareProviderElimina350.
    ''' </summary>
    Friend Sub SPHardwareDriverClassElimina350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal DriverClass As String)
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPHardwareDriverClassElimina).NomeOggetto

        ' *******************************************
        ' NOTA ALL'UTENTE:
        ' NON modificare questa funzione
        ' Se occorre aggiornare la procedura, 
        ' aggiornare invece la componente stessa
        ' e rigenerarla
        ' *******************************************

        ' inizializza la variabile che gestisce gli errori della funzione
        ErroreFunzione_internal = False

        ' inizializza la variabile che gestisce il numero degli errori della funzione
        NumeroErrore_internal = 0

        ' definizione della connessione
        Dim cn As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        ' Apre la connessione
        Dim ErroreApriConnessione As Boolean
        ' A failed open skips every later step and leaves NumeroErrore at 0.
        Try
            cn.Open()
        Catch ex As Exception
            ErroreApriConnessione = True

            ' imposta la stringa di errore
            StringaErrore_internal = ex.Message
        End Try

        ' Se la connessione e' corretta
        If Not ErroreApriConnessione Then

            ' In caso la procedura sia di tipo speciale, 
            ' occorre testare la sua presenza nella versione del database

            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal &= " where id = object_id(@NomeOggetto)"
            Dim cm As SqlCommand = New SqlCommand(StringaSQL_internal, cn)
            ' The existence check only finds the procedure in the dbo schema.
            cm.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando_internal & "]"

            ' legge il contenuto della tabella
            Try
                TabellaSQL_internal = cm.ExecuteReader
            Catch ex As Exception

                ' aggiorna la variabile che gestisce gle errori della funzione
                ' e imposta la stringa di errore
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try

            ' Se la lettura della tabella e' andata a buon fine
            If Not ErroreFunzione_internal Then

                ' Se l'oggetto e' presente
                With TabellaSQL_internal
                    ' A missing procedure ends the call with the resource message and NumeroErrore
                    ' at 0.
                    If .HasRows Then

                        ' ritorna senza errori
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False

                    Else

                        ' altrimenti esce con un errore che segnala l'impossibilita'
                        ' ad eseguire la routine per incompatibilita' dei dati

                        ' Risorsa: Messaggio di errore visualizzato quando una procedura software non e'
                        ' disponibile per la versione corrente del database.
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If

                    ' chiude la tabella
                    .Close()
                End With

            End If

            ' crea il connettore del comando
            If Not ErroreFunzione_internal Then
                ' The check reader was closed above, so this connection is free to run the
                ' procedure.
                Try
                    ' crea il comando
                    cm = New SqlCommand(NomeComando_internal, cn)
                    cm.CommandType = CommandType.StoredProcedure
                Catch ex As Exception

                    ' aggiorna la variabile che gestisce gle errori della funzione
                    ' e imposta la stringa di errore
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try
            End If

            ' imposta i parametri
            If Not ErroreFunzione_internal Then
                ' parametro di ritorno
                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = cm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ' The procedure must assign @Ritorno as an OUTPUT parameter; a RETURN value is not
                ' read.
                ParametroSQL_internal.Direction = ParameterDirection.Output

                ' Parametro Stringa Errore
                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = cm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' The output string needs an explicit Size; text longer than 4000 characters is
                ' cut.
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = cm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                cm.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione


                NomeParametroSQL_internal = "@DriverClass"
                TipoParametroSQL_internal = SqlDbType.VarChar
                ParametroSQL_internal = cm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' Sized from the value. Nothing omits the parameter from the call.
                cm.Parameters(NomeParametroSQL_internal).Value = DriverClass

                ' Esegue la query
                Try

                    ' Esegue la query
                    cm.ExecuteNonQuery()

                Catch ex As Exception

                    ' aggiorna la variabile che gestisce gle errori della funzione
                    ' e imposta la stringa di errore
                    ErroreFunzione_internal = True
                    ' An exception from the call gives 1001, and the outputs are not read.
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = ex.Message
                End Try

                ' legge il valore di ritorno
                If Not ErroreFunzione_internal Then

                    ' legge il valore di ritorno
                    Try
                        ' A NULL @Ritorno makes CInt throw and gives -1.
                        NumeroErrore_internal = CInt(cm.Parameters("@Ritorno").Value)
                    Catch ex As Exception
                        NumeroErrore_internal = -1
                        StringaErrore_internal = ex.Message
                    End Try

                    ' legge il valore della stringa di errore in uscita dalla SP
                    ' inserito nella descrizione dell'errore
                    Try
                        ' This replaces the message from the step above. A NULL output leaves an
                        ' empty string.
                        StringaErrore_internal = CStr(cm.Parameters("@StringaErrore").Value)
                    Catch ex As Exception
                        StringaErrore_internal = ""
                    End Try

                    ' interpreta il codice di ritorno
                    If NumeroErrore_internal > 0 Then
                        ' indica l'avvenuta esecuzione
                        ' della procedura senza la presenza di errori
                        ErroreFunzione_internal = False
                    Else
                        ' segnala la presenza di un errore
                        ErroreFunzione_internal = True
                    End If

                    ' se occorre aggiorna la stringa di errore
                    If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                        ' Success needs a code above 0. Every code except -1 and -2 gets its text
                        ' from StringaDescrizioneErrore35.
                        StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                    End If

                End If

            End If

            ' chiude la connessione
            cn.Close()

        Else

            ' segnala l'errore di apertura della connessione
            ErroreFunzione_internal = True

        End If

    End Sub
#End Region
#Region " SPFlag1HardwareCreaOModifica"
    ''' <summary>
    ''' Runs the procedure that creates or updates a hardware flag for an organisation. It follows
    ''' the same steps and leaves its outcome in the same fields as
    ''' SPHardwareSoftwareProviderElimina350.
    ''' </summary>
    Friend Sub SPFlag1HardwareCreaOModifica350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDFlag1Hardware As Guid, ByVal DescrizioneFlag1Hardware As String, ByVal SwDisabled As Boolean)
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPFlag1HardwareCreaOModifica).NomeOggetto

        ' *******************************************
        ' NOTA ALL'UTENTE:
        ' NON modificare questa funzione
        ' Se occorre aggiornare la procedura, 
        ' aggiornare invece la componente stessa
        ' e rigenerarla
        ' *******************************************

        ' inizializza la variabile che gestisce gli errori della funzione
        ErroreFunzione_internal = False

        ' inizializza la variabile che gestisce il numero degli errori della funzione
        NumeroErrore_internal = 0

        ' definizione della connessione
        Dim cn As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        ' Apre la connessione
        Dim ErroreApriConnessione As Boolean
        ' A failed open skips every later step and leaves NumeroErrore at 0.
        Try
            cn.Open()
        Catch ex As Exception
            ErroreApriConnessione = True

            ' imposta la stringa di errore
            StringaErrore_internal = ex.Message
        End Try

        ' Se la connessione e' corretta
        If Not ErroreApriConnessione Then

            ' In caso la procedura sia di tipo speciale, 
            ' occorre testare la sua presenza nella versione del database

            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal &= " where id = object_id(@NomeOggetto)"
            Dim cm As SqlCommand = New SqlCommand(StringaSQL_internal, cn)
            ' The existence check only finds the procedure in the dbo schema.
            cm.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando_internal & "]"

            ' legge il contenuto della tabella
            Try
                TabellaSQL_internal = cm.ExecuteReader
            Catch ex As Exception

                ' aggiorna la variabile che gestisce gle errori della funzione
                ' e imposta la stringa di errore
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try

            ' Se la lettura della tabella e' andata a buon fine
            If Not ErroreFunzione_internal Then

                ' Se l'oggetto e' presente
                With TabellaSQL_internal
                    ' A missing procedure ends the call with the resource message and NumeroErrore
                    ' at 0.
                    If .HasRows Then

                        ' ritorna senza errori
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False

                    Else

                        ' altrimenti esce con un errore che segnala l'impossibilita'
                        ' ad eseguire la routine per incompatibilita' dei dati

                        ' Risorsa: Messaggio di errore visualizzato quando una procedura software non e'
                        ' disponibile per la versione corrente del database.
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If

                    ' chiude la tabella
                    .Close()
                End With

            End If

            ' crea il connettore del comando
            If Not ErroreFunzione_internal Then
                ' The check reader was closed above, so this connection is free to run the
                ' procedure.
                Try
                    ' crea il comando
                    cm = New SqlCommand(NomeComando_internal, cn)
                    cm.CommandType = CommandType.StoredProcedure
                Catch ex As Exception

                    ' aggiorna la variabile che gestisce gle errori della funzione
                    ' e imposta la stringa di errore
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try
            End If

            ' imposta i parametri
            If Not ErroreFunzione_internal Then
                ' parametro di ritorno
                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = cm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ' The procedure must assign @Ritorno as an OUTPUT parameter; a RETURN value is not
                ' read.
                ParametroSQL_internal.Direction = ParameterDirection.Output

                ' Parametro Stringa Errore
                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = cm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' The output string needs an explicit Size; text longer than 4000 characters is
                ' cut.
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = cm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                cm.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione


                NomeParametroSQL_internal = "@SIDOrganizzazione"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = cm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' Guid is a value type, so this parameter is always sent. UniqueIdentifier is the
                ' SQL type that matches Guid.
                cm.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione


                NomeParametroSQL_internal = "@SIDFlag1Hardware"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = cm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' Always sent, for the same reason as @SIDOrganizzazione.
                cm.Parameters(NomeParametroSQL_internal).Value = SIDFlag1Hardware


                NomeParametroSQL_internal = "@DescrizioneFlag1Hardware"
                TipoParametroSQL_internal = SqlDbType.VarChar
                ParametroSQL_internal = cm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' Sized from the value. Nothing omits the parameter from the call.
                cm.Parameters(NomeParametroSQL_internal).Value = DescrizioneFlag1Hardware

                NomeParametroSQL_internal = "@SwDisabled"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = cm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' A Boolean cannot be Nothing, so this bit is always sent.
                cm.Parameters(NomeParametroSQL_internal).Value = SwDisabled

                ' Esegue la query
                Try

                    ' Esegue la query
                    cm.ExecuteNonQuery()

                Catch ex As Exception

                    ' aggiorna la variabile che gestisce gle errori della funzione
                    ' e imposta la stringa di errore
                    ErroreFunzione_internal = True
                    ' An exception from the call gives 1001, and the outputs are not read.
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = ex.Message
                End Try

                ' legge il valore di ritorno
                If Not ErroreFunzione_internal Then

                    ' legge il valore di ritorno
                    Try
                        ' A NULL @Ritorno makes CInt throw and gives -1.
                        NumeroErrore_internal = CInt(cm.Parameters("@Ritorno").Value)
                    Catch ex As Exception
                        NumeroErrore_internal = -1
                        StringaErrore_internal = ex.Message
                    End Try

                    ' legge il valore della stringa di errore in uscita dalla SP
                    ' inserito nella descrizione dell'errore
                    Try
                        ' This replaces the message from the step above. A NULL output leaves an
                        ' empty string.
                        StringaErrore_internal = CStr(cm.Parameters("@StringaErrore").Value)
                    Catch ex As Exception
                        StringaErrore_internal = ""
                    End Try

                    ' interpreta il codice di ritorno
                    If NumeroErrore_internal > 0 Then
                        ' indica l'avvenuta esecuzione
                        ' della procedura senza la presenza di errori
                        ErroreFunzione_internal = False
                    Else
                        ' segnala la presenza di un errore
                        ErroreFunzione_internal = True
                    End If

                    ' se occorre aggiorna la stringa di errore
                    If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                        ' Success needs a code above 0. Every code except -1 and -2 gets its text
                        ' from StringaDescrizioneErrore35.
                        StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                    End If

                End If

            End If

            ' chiude la connessione
            cn.Close()

        Else

            ' segnala l'errore di apertura della connessione
            ErroreFunzione_internal = True

        End If

    End Sub
#End Region
End Class
