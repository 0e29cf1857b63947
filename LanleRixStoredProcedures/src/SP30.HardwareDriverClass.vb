Imports System.Data.SqlTypes
Imports System.Data.SqlClient

Partial Public Class SP30

#Region "Elimina Oggetti"

#Region "Elimina Fornitore"

    ''' <summary>
    ''' Elimina Fornitore versione 303
    ''' </summary>
    ''' <param name="Server">Nome del server su cui eseguire la Stored Procedure</param>
    ''' <param name="DataBase">Nome del database su cui eseguire la Stored Procedure</param>
    ''' <param name="Organizzazione">Id dell'organizzazione del fornitore</param>
    ''' <param name="Fornitore">Id del fornitore da eliminare</param>
    Friend Sub SPFornitoreElimina303(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal Fornitore As Guid)

        ''Imposto le variabili di ritorno
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPFornitoreElimina).NomeOggetto
        ' StringaErrore is not cleared here. Every path below assigns it before returning.
        ErroreFunzione = False
        NumeroErrore = 0

        ' Each routine opens its own connection from Server and DataBase. The connection is closed
        ' at CloseDB on every path taken after a successful open.
        Dim CN As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim CM As SqlCommand

        Try
            CN.Open()
        Catch ex As Exception
            StringaErrore = ex.Message
            ' ErroreApertura skips CN.Close because the connection never opened. NumeroErrore
            ' stays 0 and StringaErrore holds the exception text.
            GoTo ErroreApertura
        End Try

        '' Controllo se esiste la stored procedure
        StringaSQL = "Select * from Sysobjects"
        StringaSQL += " where id = object_id(@NomeOggetto)"
        CM = New SqlCommand(StringaSQL, CN)
        ' The name is passed as a parameter and wrapped as [dbo].[name], so OBJECT_ID looks it up
        ' in the dbo schema. The name is never spliced into the SQL text.
        CM.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 776).Value = "[dbo].[" & NomeComando & "]"
        Try
            TabellaSQL = CM.ExecuteReader()
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
            GoTo CloseDB
        End Try

        ''Controllo ulteriori errori non riportati nella tabella errori
        With TabellaSQL
            ' A row in Sysobjects means the procedure exists in this database version. With no row
            ' the call is not attempted and the "not available for this version" message is
            ' returned.
            If .HasRows = True Then
                StringaErrore = ""
                ErroreFunzione = False
            Else
                ''Tabella non trovata
                ErroreFunzione = True
                StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
            End If
            ' The reader must be closed before the stored procedure runs on the same connection,
            ' because a SqlConnection without multiple active result sets allows only one open
            ' reader at a time.
            .Close()
        End With
        If ErroreFunzione = True Then GoTo CloseDB

        ''Inizio a creare il comando passando la connessione
        Try
            ' CM is reused. The existence-check command is replaced by the stored procedure
            ' command.
            CM = New SqlCommand(NomeComando, CN)
            CM.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
            GoTo CloseDB
        End Try

        ''Adding Parameters
        ' @Ritorno	int	
        ' @StringaErrore	nvarchar (4000)	
        ' @SIDOrganizzazione	uniqueidentifier	
        ' @SIDFornitore	uniqueidentifier	
        ''
        NomeParametroSQL = "@Ritorno"
        TipoParametroSQL = SqlDbType.Int
        ParametroSQL = CM.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Value = 0
        ParametroSQL.Direction = ParameterDirection.Output
        NomeParametroSQL = "@StringaErrore"
        TipoParametroSQL = SqlDbType.NVarChar
        ParametroSQL = CM.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ' Output parameters of variable length need an explicit Size. Without it, SqlClient
        ' rejects the command before sending it. 4000 matches the nvarchar(4000) declared by the
        ' procedure.
        ParametroSQL.Size = 4000
        ParametroSQL.Value = ""
        ParametroSQL.Direction = ParameterDirection.Output
        NomeParametroSQL = "@SIDOrganizzazione"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = CM.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ' For CommandType.StoredProcedure, SqlClient binds parameters by name. The order of the
        ' Add calls therefore does not matter, but each name must match the procedure's
        ' declaration exactly.
        CM.Parameters(NomeParametroSQL).Value = Organizzazione
        NomeParametroSQL = "@SIDFornitore"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = CM.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        CM.Parameters(NomeParametroSQL).Value = Fornitore

        ''Eseguo il comando
        Try
            CM.ExecuteNonQuery()
        Catch ex As Exception
            ErroreFunzione = True
            ' 1001 marks a failure raised on the client side, such as a SQL error or a wrong
            ' parameter list. It keeps this case apart from the return codes the procedure sets
            ' itself.
            NumeroErrore = 1001
            StringaErrore = ex.Message
            GoTo CloseDB
        End Try

        ''leggo il parametro di ritorno
        NumeroErrore = CInt(CM.Parameters("@Ritorno").Value)
        Try
            ' CStr throws on DBNull. If the procedure leaves @StringaErrore unset, the message
            ' becomes an empty string instead of an exception.
            StringaErrore = CStr(CM.Parameters("@StringaErrore").Value)
        Catch ex As Exception
            StringaErrore = ""
        End Try

        ''Ottengo il risultato
        If NumeroErrore > 0 Then
            ErroreFunzione = False
        Else
            ErroreFunzione = True
        End If
        'ed il messaggio di errore
        If NumeroErrore = -1 Or NumeroErrore = -2 Then
            'Messaggio già compilato
        Else
            StringaErrore = StringaDescrizioneErrore30(NomeComando, CType(NumeroErrore, CodiciErrore30))
        End If

' Every exit after the connection opened goes through here, whether the call succeeded or failed.
CloseDB:
        CN.Close()
        Exit Sub

ErroreApertura:
        ' Reached only when Open fails, so this is the only path that leaves the connection
        ' unopened.
        ErroreFunzione = True
    End Sub
#End Region

#Region "Elimina HardwareDriverClass"

    Friend Sub SPHardwareDriverClassCreaOModifica300(ByVal Server As String, ByVal DataBase As String, ByVal DVClass As String, ByVal Icona() As Byte, ByVal Descrizione As String)

        ''Imposto le variabili di ritorno
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPHardwareDriverClassCreaOModifica).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0

        Dim CN As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim CM As SqlCommand

        Try
            CN.Open()
        Catch ex As Exception
            StringaErrore = ex.Message
            GoTo ErroreApertura
        End Try

        '' Controllo se esiste la stored procedure
        StringaSQL = "Select * from Sysobjects"
        StringaSQL += " where id = object_id(@NomeOggetto)"
        CM = New SqlCommand(StringaSQL, CN)
        ' The existence check is the same as in every routine in this region. Only NomeComando
        ' differs.
        CM.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 776).Value = "[dbo].[" & NomeComando & "]"
        Try
            TabellaSQL = CM.ExecuteReader()
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
            GoTo CloseDB
        End Try

        ''Controllo ulteriori errori non riportati nella tabella errori
        With TabellaSQL
            If .HasRows = True Then
                StringaErrore = ""
                ErroreFunzione = False
            Else
                ''Tabella non trovata
                ErroreFunzione = True
                StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
            End If
            .Close()
        End With
        If ErroreFunzione = True Then GoTo CloseDB

        ''Inizio a creare il comando passando la connessione
        Try
            CM = New SqlCommand(NomeComando, CN)
            CM.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
            GoTo CloseDB
        End Try

        ''Adding Parameters
        ' @Ritorno	int	
        ' @DriverClass	varchar (100)	
        ' @TipoIcona	image	
        ' @DescrizioneDriverClass	varchar (200)	
        ''
        NomeParametroSQL = "@Ritorno"
        TipoParametroSQL = SqlDbType.Int
        ParametroSQL = CM.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Value = 0
        ParametroSQL.Direction = ParameterDirection.Output
        NomeParametroSQL = "@DriverClass"
        TipoParametroSQL = SqlDbType.VarChar
        ParametroSQL = CM.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        CM.Parameters(NomeParametroSQL).Value = DVClass
        NomeParametroSQL = "@TipoIcona"
        TipoParametroSQL = SqlDbType.Image
        ParametroSQL = CM.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ' A Nothing value is sent as an omitted parameter, not as SQL NULL. The procedure then
        ' uses its own default, or raises an error that ends up as code 1001.
        CM.Parameters(NomeParametroSQL).Value = Icona
        NomeParametroSQL = "@DescrizioneDriverClass"
        TipoParametroSQL = SqlDbType.VarChar
        ParametroSQL = CM.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        CM.Parameters(NomeParametroSQL).Value = Descrizione

        ''Eseguo il comando
        Try
            CM.ExecuteNonQuery()
        Catch ex As Exception
            ErroreFunzione = True
            NumeroErrore = 1001
            StringaErrore = ex.Message
            GoTo CloseDB
        End Try

        ''leggo il parametro di ritorno
        NumeroErrore = CInt(CM.Parameters("@Ritorno").Value)

        ''Ottengo il risultato
        If NumeroErrore > 0 Then
            ErroreFunzione = False
        Else
            ErroreFunzione = True
        End If
        'ed il messaggio di errore
        Select Case NumeroErrore
            ' These messages apply also to success codes, so StringaErrore is never empty after a
            ' completed call.
            Case 1
                StringaErrore = My.Resources.Oggetto_creato_correttamente
            Case -1
                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
            Case 2
                StringaErrore = My.Resources.Oggetto_modificato_correttamente
            Case -2
                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
            Case -3
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
            Case Else
                ' Unknown codes include the procedure name and the number. For example, a return
                ' of -7 yields the unspecified-error text followed by " (name [-7])".
                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
        End Select

CloseDB:
        CN.Close()
        Exit Sub

ErroreApertura:
        ErroreFunzione = True
    End Sub

    ''' <summary>
    ''' Crea o modifica una hardwaredriverClass 303
    ''' </summary>
    ''' <param name="Server">Nome del server su cui eseguire la Stored Procedure</param>
    ''' <param name="DataBase">Nome del database su cui eseguire la Stored Procedure</param>
    ''' <param name="DVClass">Stringa DvClass</param>
    ''' <param name="Icona">icona in binary</param>
    ''' <param name="Descrizione">Descrizione della hardwareDriverClass</param>
    Friend Sub SPHardwareDriverClassCreaOModifica303(ByVal Server As String, ByVal DataBase As String, ByVal DVClass As String, ByVal Icona() As Byte, ByVal Descrizione As String)

        ''Imposto le variabili di ritorno
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPHardwareDriverClassCreaOModifica).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0

        Dim CN As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim CM As SqlCommand

        Try
            CN.Open()
        Catch ex As Exception
            StringaErrore = ex.Message
            GoTo ErroreApertura
        End Try

        '' Controllo se esiste la stored procedure
        StringaSQL = "Select * from Sysobjects"
        StringaSQL += " where id = object_id(@NomeOggetto)"
        CM = New SqlCommand(StringaSQL, CN)
        CM.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 776).Value = "[dbo].[" & NomeComando & "]"
        Try
            TabellaSQL = CM.ExecuteReader()
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
            GoTo CloseDB
        End Try

        ''Controllo ulteriori errori non riportati nella tabella errori
        With TabellaSQL
            If .HasRows = True Then
                StringaErrore = ""
                ErroreFunzione = False
            Else
                ''Tabella non trovata
                ErroreFunzione = True
                StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
            End If
            .Close()
        End With
        If ErroreFunzione = True Then GoTo CloseDB

        ''Inizio a creare il comando passando la connessione
        Try
            CM = New SqlCommand(NomeComando, CN)
            CM.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
            GoTo CloseDB
        End Try

        ''Adding Parameters
        ' @Ritorno	int	
        ' @StringaErrore	nvarchar (4000)	
        ' @DriverClass	varchar (100)	
        ' @TipoIcona	image	
        ' @DescrizioneDriverClass	varchar (200)	
        ''
        NomeParametroSQL = "@Ritorno"
        TipoParametroSQL = SqlDbType.Int
        ParametroSQL = CM.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Value = 0
        ParametroSQL.Direction = ParameterDirection.Output
        NomeParametroSQL = "@StringaErrore"
        TipoParametroSQL = SqlDbType.NVarChar
        ParametroSQL = CM.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Size = 4000
        ParametroSQL.Value = ""
        ParametroSQL.Direction = ParameterDirection.Output
        NomeParametroSQL = "@DriverClass"
        TipoParametroSQL = SqlDbType.VarChar
        ParametroSQL = CM.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        CM.Parameters(NomeParametroSQL).Value = DVClass
        NomeParametroSQL = "@TipoIcona"
        TipoParametroSQL = SqlDbType.Image
        ParametroSQL = CM.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        CM.Parameters(NomeParametroSQL).Value = Icona
        NomeParametroSQL = "@DescrizioneDriverClass"
        TipoParametroSQL = SqlDbType.VarChar
        ParametroSQL = CM.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        CM.Parameters(NomeParametroSQL).Value = Descrizione

        ''Eseguo il comando
        Try
            CM.ExecuteNonQuery()
        Catch ex As Exception
            ErroreFunzione = True
            NumeroErrore = 1001
            StringaErrore = ex.Message
            GoTo CloseDB
        End Try

        ''leggo il parametro di ritorno
        NumeroErrore = CInt(CM.Parameters("@Ritorno").Value)
        Try
            StringaErrore = CStr(CM.Parameters("@StringaErrore").Value)
        Catch ex As Exception
            StringaErrore = ""
        End Try

        ''Ottengo il risultato
        If NumeroErrore > 0 Then
            ErroreFunzione = False
        Else
            ErroreFunzione = True
        End If
        'ed il messaggio di errore
        If NumeroErrore = -1 Or NumeroErrore = -2 Then
            'Messaggio già compilato
        Else
            StringaErrore = StringaDescrizioneErrore30(NomeComando, CType(NumeroErrore, CodiciErrore30))
        End If

CloseDB:
        CN.Close()
        Exit Sub

ErroreApertura:
        ErroreFunzione = True
    End Sub

    ''' <summary>
    ''' Elimina una hardwareDriverClass 300
    ''' </summary>
    ''' <param name="Server">Nome del server su cui eseguire la Stored Procedure</param>
    ''' <param name="DataBase">Nome del database su cui eseguire la Stored Procedure</param>
    ''' <param name="DVClass">Stringa DvClass</param>
    Friend Sub SPHardwareDriverClassElimina300(ByVal Server As String, ByVal DataBase As String, ByVal DVClass As String)

        ''Imposto le variabili di ritorno
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPHardwareDriverClassElimina).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0

        Dim CN As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim CM As SqlCommand

        Try
            CN.Open()
        Catch ex As Exception
            StringaErrore = ex.Message
            GoTo ErroreApertura
        End Try

        '' Controllo se esiste la stored procedure
        StringaSQL = "Select * from Sysobjects"
        StringaSQL += " where id = object_id(@NomeOggetto)"
        CM = New SqlCommand(StringaSQL, CN)
        CM.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 776).Value = "[dbo].[" & NomeComando & "]"
        Try
            TabellaSQL = CM.ExecuteReader()
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
            GoTo CloseDB
        End Try

        ''Controllo ulteriori errori non riportati nella tabella errori
        With TabellaSQL
            If .HasRows = True Then
                StringaErrore = ""
                ErroreFunzione = False
            Else
                ''Tabella non trovata
                ErroreFunzione = True
                StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
            End If
            .Close()
        End With
        If ErroreFunzione = True Then GoTo CloseDB

        ''Inizio a creare il comando passando la connessione
        Try
            CM = New SqlCommand(NomeComando, CN)
            CM.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
            GoTo CloseDB
        End Try

        ''Adding Parameters
        ' @Ritorno	int	
        ' @DriverClass	varchar (100)	
        ''
        NomeParametroSQL = "@Ritorno"
        TipoParametroSQL = SqlDbType.Int
        ParametroSQL = CM.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ' @Ritorno is output only. The 0 set here is overwritten by the procedure, and stays 0
        ' only if the procedure never assigns it.
        ParametroSQL.Value = 0
        ParametroSQL.Direction = ParameterDirection.Output
        NomeParametroSQL = "@DriverClass"
        TipoParametroSQL = SqlDbType.VarChar
        ParametroSQL = CM.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ' DVClass is bound as varchar, and the procedure declares varchar(100).
        CM.Parameters(NomeParametroSQL).Value = DVClass
        ''Eseguo il comando
        Try
            CM.ExecuteNonQuery()
        Catch ex As Exception
            ErroreFunzione = True
            NumeroErrore = 1001
            StringaErrore = ex.Message
            GoTo CloseDB
        End Try

        ''leggo il parametro di ritorno
        NumeroErrore = CInt(CM.Parameters("@Ritorno").Value)

        ''Ottengo il risultato
        If NumeroErrore > 0 Then
            ErroreFunzione = False
        Else
            ErroreFunzione = True
        End If
        'ed il messaggio di errore
        Select Case NumeroErrore
            ' Code -2 is not listed here, unlike in create or modify, so it falls to the
            ' unspecified-error text.
            Case 1
                StringaErrore = My.Resources.Oggetto_eliminato_correttamente
            Case -1
                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
            Case -5
                StringaErrore = My.Resources.La_DriverClass_è_ancora_in_uso
            Case -4
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
            Case -3
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
            Case Else
                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
        End Select

CloseDB:
        CN.Close()
        Exit Sub

ErroreApertura:
        ErroreFunzione = True
    End Sub

    ''' <summary>
    ''' Elimina una hardwareDriverClass 303
    ''' </summary>
    ''' <param name="Server">Nome del server su cui eseguire la Stored Procedure</param>
    ''' <param name="DataBase">Nome del database su cui eseguire la Stored Procedure</param>
    ''' <param name="DVClass">Stringa DvClass</param>
    Friend Sub SPHardwareDriverClassElimina303(ByVal Server As String, ByVal DataBase As String, ByVal DVClass As String)

        ''Imposto le variabili di ritorno
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPHardwareDriverClassElimina).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0

        Dim CN As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim CM As SqlCommand

        Try
            CN.Open()
        Catch ex As Exception
            StringaErrore = ex.Message
            GoTo ErroreApertura
        End Try

        '' Controllo se esiste la stored procedure
        StringaSQL = "Select * from Sysobjects"
        StringaSQL += " where id = object_id(@NomeOggetto)"
        CM = New SqlCommand(StringaSQL, CN)
        CM.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 776).Value = "[dbo].[" & NomeComando & "]"
        Try
            TabellaSQL = CM.ExecuteReader()
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
            GoTo CloseDB
        End Try

        ''Controllo ulteriori errori non riportati nella tabella errori
        With TabellaSQL
            If .HasRows = True Then
                StringaErrore = ""
                ErroreFunzione = False
            Else
                ''Tabella non trovata
                ErroreFunzione = True
                StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
            End If
            .Close()
        End With
        If ErroreFunzione = True Then GoTo CloseDB

        ''Inizio a creare il comando passando la connessione
        Try
            CM = New SqlCommand(NomeComando, CN)
            CM.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
            GoTo CloseDB
        End Try

        ''Adding Parameters
        ' @Ritorno	int	
        ' @StringaErrore	nvarchar (4000)	
        ' @DriverClass	varchar (100)	
        ''
        NomeParametroSQL = "@Ritorno"
        TipoParametroSQL = SqlDbType.Int
        ParametroSQL = CM.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Value = 0
        ParametroSQL.Direction = ParameterDirection.Output
        NomeParametroSQL = "@StringaErrore"
        TipoParametroSQL = SqlDbType.NVarChar
        ParametroSQL = CM.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Size = 4000
        ParametroSQL.Value = ""
        ParametroSQL.Direction = ParameterDirection.Output
        NomeParametroSQL = "@DriverClass"
        TipoParametroSQL = SqlDbType.VarChar
        ParametroSQL = CM.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        CM.Parameters(NomeParametroSQL).Value = DVClass
        ''Eseguo il comando
        Try
            CM.ExecuteNonQuery()
        Catch ex As Exception
            ErroreFunzione = True
            ' Same client-side failure code as in the other routines, so callers can treat 1001
            ' uniformly.
            NumeroErrore = 1001
            StringaErrore = ex.Message
            GoTo CloseDB
        End Try

        ''leggo il parametro di ritorno
        NumeroErrore = CInt(CM.Parameters("@Ritorno").Value)
        Try
            StringaErrore = CStr(CM.Parameters("@StringaErrore").Value)
        Catch ex As Exception
            StringaErrore = ""
        End Try

        ''Ottengo il risultato
        If NumeroErrore > 0 Then
            ErroreFunzione = False
        Else
            ErroreFunzione = True
        End If
        'ed il messaggio di errore
        If NumeroErrore = -1 Or NumeroErrore = -2 Then
            'Messaggio già compilato
        Else
            ' The return code is cast to CodiciErrore30 without a range check. Codes absent from
            ' that enumeration are passed through as their number.
            StringaErrore = StringaDescrizioneErrore30(NomeComando, CType(NumeroErrore, CodiciErrore30))
        End If

CloseDB:
        CN.Close()
        Exit Sub

ErroreApertura:
        ErroreFunzione = True
    End Sub
#End Region

#End Region

End Class
