' Wraps two SQL Server stored procedures of the SP30 partial class: one deletes a hardware model,
' and the other attaches an accessory model to a master model. Each has two variants. The first
' variant maps the return code to resource messages itself, while the 303 variant passes the code
' to StringaDescrizioneErrore30. Every routine runs the same sequence: resolve the procedure name
' through Schema, open a connection, confirm through Sysobjects that the procedure exists, bind
' @Ritorno and @StringaErrore as outputs plus the GUID keys as inputs, execute, then translate the
' code. Nothing is returned; the outcome is left in the shared fields ErroreFunzione, NumeroErrore
' and StringaErrore, so overlapping calls on one instance overwrite each other's results.
Imports System.Data.SqlClient

Partial Public Class SP30

#Region "Stored Procedure Modifica"

#Region "SPModelloHardwareElimina"

    '****************************************************************
    'Routine:       SPModelloHardwareElimina
    'Tipo:          Stored Procedure Scrittura
    'Data:          20040226
    'Ultima modifica:   20040226
    'Descrizione:   Cancella il modello hardware indicato
    'Note:          Viola la regola di cancellazione a cascata 
    '               (vanno prima tolte le associazioni di prodotti 
    '               e documenti con licenze)
    'Dipendenze:    Tabelle ModelliHardware, AssModelliHardwareModuli
    '****************************************************************
    Friend Sub SPModelloHardwareElimina300(ByVal Server As String,
                                           ByVal DataBase As String,
                                           ByVal Organizzazione As Guid,
                                           ByVal TipoHardware As Guid,
                                           ByVal ProduttoreHardware As Guid,
                                           ByVal ModelloHardware As Guid)

        ' The connection and command are local, but the SQL text, reader, parameter and result
        ' variables used below are class-level fields shared by every routine of SP30.
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand


        ' The procedure name is looked up through the schema table by object code rather than
        ' hard-coded, so the same routine calls whatever name that table holds for
        ' SPModelloHardwareElimina.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPModelloHardwareElimina).NomeOggetto
        ' Results are reset before any work so that a caller never sees the outcome of an earlier
        ' call if this one exits early.
        ErroreFunzione = False
        NumeroErrore = 0

        ' If Open fails, the routine leaves right away with ErroreFunzione set and the exception
        ' text in StringaErrore; NumeroErrore stays 0, because the connection was never opened and
        ' needs no close.
        Connessione = New SqlConnection(StringaConnessione(Server, DataBase))
        Try
            Connessione.Open()
        Catch Err As Exception
            ErroreFunzione = True
            StringaErrore = Err.Message
            Exit Sub
        End Try

        ' object_id on the bracketed dbo name returns the procedure's id only if it exists in this
        ' database, so the query yields one row when present and none when absent.
        StringaSQL = "Select * from Sysobjects"
        StringaSQL &= " where id = object_id(@NomeOggetto)"
        Comando = New SqlCommand(StringaSQL, Connessione)
        ' The name is passed as a parameter instead of being concatenated into the SQL text, and
        ' the brackets let object_id resolve names containing special characters.
        Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")

        Try
            ' A failing probe query jumps to the shared exit label so the already open connection
            ' is still closed.
            TabellaSQL = Comando.ExecuteReader()
        Catch Err As Exception
            ErroreFunzione = True
            StringaErrore = Err.Message
            GoTo EsciDalleQuery
        End Try

        With TabellaSQL
            ' No row means the target database lacks the procedure; this is reported as a version
            ' mismatch before any attempt to call it.
            If .HasRows = True Then
                StringaErrore = ""
                ErroreFunzione = False
            Else
                ErroreFunzione = True
                StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione

            End If
            ' The reader must be closed before the next command runs on the same connection, since
            ' a SqlConnection allows only one open reader at a time by default.
            .Close()
        End With

        ' All failures from here on leave through EsciDalleQuery, the single point where the
        ' connection is closed.
        If ErroreFunzione = True Then GoTo EsciDalleQuery
        Try
            ' With CommandType.StoredProcedure the command text is just the procedure name, and
            ' parameters are matched to the procedure by name.
            Comando = New SqlCommand(NomeComando, Connessione)
            Comando.CommandType = CommandType.StoredProcedure
        Catch Err As Exception
            ErroreFunzione = True
            StringaErrore = Err.Message
            GoTo EsciDalleQuery
        End Try

        ' @Ritorno carries the procedure's result code: positive for success, zero or negative for
        ' failure, mapped to text below.
        NomeParametroSQL = "@Ritorno"
        TipoParametroSQL = SqlDbType.Int
        ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Value = 0
        ' Output parameters are filled by the procedure, so the initial 0 and empty string only
        ' matter if the procedure never assigns them.
        ParametroSQL.Direction = ParameterDirection.Output

        NomeParametroSQL = "@StringaErrore"
        TipoParametroSQL = SqlDbType.NVarChar
        ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ' The NVarChar output needs an explicit size or ADO.NET cannot allocate room for the
        ' returned text; 4000 is the largest non-MAX NVarChar length.
        ParametroSQL.Size = 4000
        ParametroSQL.Value = ""
        ParametroSQL.Direction = ParameterDirection.Output

        ' The four GUIDs together identify the model within an organisation, hardware type and
        ' producer; all are passed as UniqueIdentifier inputs.
        NomeParametroSQL = "@SIDOrganizzazione"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        Comando.Parameters(NomeParametroSQL).Value = Organizzazione

        NomeParametroSQL = "@SIDTipoHardware"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        Comando.Parameters(NomeParametroSQL).Value = TipoHardware

        NomeParametroSQL = "@SIDProduttoreHardware"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        Comando.Parameters(NomeParametroSQL).Value = ProduttoreHardware

        NomeParametroSQL = "@SIDModelloHardware"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        Comando.Parameters(NomeParametroSQL).Value = ModelloHardware

        Try
            ' An exception from the server, such as a connection drop or SQL error, is tagged with
            ' the local code 1001 so callers can tell it apart from codes produced by the
            ' procedure.
            Comando.ExecuteNonQuery()
        Catch Err As Exception
            ErroreFunzione = True
            NumeroErrore = 1001
            StringaErrore = Err.Message
            GoTo EsciDalleQuery
        End Try

        ' Output parameter values are readable only after ExecuteNonQuery has completed.
        NumeroErrore = Comando.Parameters("@Ritorno").Value
        Try
            ' If the procedure leaves the output NULL, the value is DBNull, which cannot be
            ' converted to String; the catch then falls back to empty text.
            StringaErrore = Comando.Parameters("@StringaErrore").Value
        Catch

            StringaErrore = ""

        End Try

        ' Only a strictly positive code counts as success, so a procedure that leaves @Ritorno at
        ' its initial 0 is reported as a failure.
        If NumeroErrore > 0 Then
            ErroreFunzione = False
        Else

            ErroreFunzione = True

        End If

        ' The resource messages chosen here replace the text the procedure returned, except for
        ' -1, where the procedure's own @StringaErrore is kept.
        Select Case NumeroErrore
            ' Code -1 intentionally has no body, so StringaErrore keeps whatever message the
            ' procedure wrote into its output.
            Case -1
            Case 1
                StringaErrore = My.Resources.Oggetto_eliminato_correttamente
            ' -9 and -7 are the dependency refusals: the model still has documents, or it is still
            ' assigned to hardware objects, and must be detached before deletion.
            Case -9
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Esistono_ancora_documenti_associati_al_modello
            Case -8
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
            Case -7
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Questo_oggetto_risulta_essere_attualmente_assegnato_ad_almeno_un_oggetto_hardware
            Case -6
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Oggetto_di_sistema
            Case -5
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
            Case -4
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
            Case -3
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
            Case Else
                ' Unlisted codes, including 0 and -2, produce a generic message tagged with the
                ' procedure name and code; for example, a return of -2 gives the generic text
                ' followed by " (name [-2])".
                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
        End Select

' Every path that opened the connection reaches this label, whether on success, on a mapped error
' or on an exception caught above.
EsciDalleQuery:
        Connessione.Close()
        Exit Sub


    End Sub


#End Region

#Region "SPModelloHardwareElimina303"

    '****************************************************************
    'Routine:       SPModelloHardwareElimina303
    'Tipo:          Stored Procedure Scrittura
    'Data:          20040226
    'Ultima modifica:   20040226
    'Descrizione:   Cancella il modello hardware indicato
    'Note:          Viola la regola di cancellazione a cascata 
    '               (vanno prima tolte le associazioni di prodotti 
    '               e documenti con licenze)
    'Dipendenze:    Tabelle ModelliHardware, AssModelliHardwareModuli
    '****************************************************************
    Friend Sub SPModelloHardwareElimina303(ByVal Server As String,
                                           ByVal DataBase As String,
                                           ByVal Organizzazione As Guid,
                                           ByVal TipoHardware As Guid,
                                           ByVal ProduttoreHardware As Guid,
                                           ByVal ModelloHardware As Guid)

        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand


        ' This variant targets the same procedure, found through the same schema code, as
        ' SPModelloHardwareElimina300; only the translation of the result code differs.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPModelloHardwareElimina).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0

        ' As in the 300 variant, a failed Open exits without touching the connection again and
        ' with NumeroErrore still 0.
        Connessione = New SqlConnection(StringaConnessione(Server, DataBase))
        Try
            Connessione.Open()
        Catch Err As Exception
            ErroreFunzione = True
            StringaErrore = Err.Message
            Exit Sub
        End Try

        ' The same existence probe runs here, so a database without this procedure reports "not
        ' available for this version" instead of a SQL error.
        StringaSQL = "Select * from Sysobjects"
        StringaSQL &= " where id = object_id(@NomeOggetto)"
        Comando = New SqlCommand(StringaSQL, Connessione)
        Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")

        Try
            TabellaSQL = Comando.ExecuteReader()
        Catch Err As Exception
            ErroreFunzione = True
            StringaErrore = Err.Message
            GoTo EsciDalleQuery
        End Try

        With TabellaSQL
            If .HasRows = True Then
                StringaErrore = ""
                ErroreFunzione = False
            Else
                ErroreFunzione = True
                StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione

            End If
            .Close()
        End With

        ' A missing procedure or a failed probe skips straight to closing the connection, with
        ' ErroreFunzione already True.
        If ErroreFunzione = True Then GoTo EsciDalleQuery
        Try
            Comando = New SqlCommand(NomeComando, Connessione)
            Comando.CommandType = CommandType.StoredProcedure
        Catch Err As Exception
            ErroreFunzione = True
            StringaErrore = Err.Message
            GoTo EsciDalleQuery
        End Try

        ' The output and input parameter sets are identical to the 300 variant, so both variants
        ' expect the same procedure signature.
        NomeParametroSQL = "@Ritorno"
        TipoParametroSQL = SqlDbType.Int
        ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Value = 0
        ParametroSQL.Direction = ParameterDirection.Output

        NomeParametroSQL = "@StringaErrore"
        TipoParametroSQL = SqlDbType.NVarChar
        ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Size = 4000
        ParametroSQL.Value = ""
        ParametroSQL.Direction = ParameterDirection.Output

        NomeParametroSQL = "@SIDOrganizzazione"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        Comando.Parameters(NomeParametroSQL).Value = Organizzazione

        NomeParametroSQL = "@SIDTipoHardware"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        Comando.Parameters(NomeParametroSQL).Value = TipoHardware

        NomeParametroSQL = "@SIDProduttoreHardware"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        Comando.Parameters(NomeParametroSQL).Value = ProduttoreHardware

        NomeParametroSQL = "@SIDModelloHardware"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        Comando.Parameters(NomeParametroSQL).Value = ModelloHardware

        ' Server-side exceptions are reported with NumeroErrore 1001 and the exception text,
        ' bypassing the code translation below.
        Try
            Comando.ExecuteNonQuery()
        Catch Err As Exception
            ErroreFunzione = True
            NumeroErrore = 1001
            StringaErrore = Err.Message
            GoTo EsciDalleQuery
        End Try

        ' The code is read back before the message so that the translation step can decide whether
        ' to keep the procedure's text.
        NumeroErrore = Comando.Parameters("@Ritorno").Value
        Try
            StringaErrore = Comando.Parameters("@StringaErrore").Value
        Catch

            StringaErrore = ""

        End Try

        ' For example, a return of 1 gives ErroreFunzione False, while -8 (object not found) gives
        ' True.
        If NumeroErrore > 0 Then
            ErroreFunzione = False
        Else

            ErroreFunzione = True

        End If

        ' For -1 and -2 the procedure's own @StringaErrore text is kept; every other code, success
        ' included, gets its message from StringaDescrizioneErrore30 using the command name and
        ' code.
        If NumeroErrore <> -1 And NumeroErrore <> -2 Then StringaErrore = StringaDescrizioneErrore30(NomeComando, NumeroErrore)

' The connection is closed here on every path that got past Open.
EsciDalleQuery:
        Connessione.Close()
        Exit Sub


    End Sub


#End Region

#Region "SPAccessorioHardwareAggiungi"


    '****************************************************************
    'Routine:       SPAccessorioHardwareAggiungi
    'Tipo:          Stored Procedure Scrittura
    'Data:          20040216
    'Ultima modifica:   20040216
    'Descrizione:   Aggiunge ad un modello hardware un modello 
    '               hardware accessorio
    'Dipendenze:    Tabelle ModelliHardware, AssModelliHardware
    '               e Organizzazioni 
    '****************************************************************
    Friend Sub SPAccessorioHardwareAggiungi300(ByVal Server As String,
                                               ByVal DataBase As String,
                                               ByVal Organizzazione As Guid,
                                               ByVal TipoHardware As Guid,
                                               ByVal ProduttoreHardware As Guid,
                                               ByVal ModelloHardware As Guid,
                                               ByVal TipoHardwareAccessorio As Guid,
                                               ByVal ProduttoreHardwareAccessorio As Guid,
                                               ByVal ModelloHardwareAccessorio As Guid)


        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand


        ' The accessory association procedure is resolved through the schema by its own object
        ' code, independently of the delete routines.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPAccessorioHardwareAggiungi).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0

        Connessione = New SqlConnection(StringaConnessione(Server, DataBase))
        Try
            Connessione.Open()
        Catch Err As Exception
            ErroreFunzione = True
            StringaErrore = Err.Message
            Exit Sub
        End Try

        ' The same Sysobjects probe confirms that the association procedure exists before it is
        ' called.
        StringaSQL = "Select * from Sysobjects"
        StringaSQL &= " where id = object_id(@NomeOggetto)"
        Comando = New SqlCommand(StringaSQL, Connessione)
        Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")

        Try
            TabellaSQL = Comando.ExecuteReader()
        Catch Err As Exception
            ErroreFunzione = True
            StringaErrore = Err.Message
            GoTo EsciDalleQuery
        End Try

        With TabellaSQL
            If .HasRows = True Then
                StringaErrore = ""
                ErroreFunzione = False
            Else
                ErroreFunzione = True
                StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione

            End If
            .Close()
        End With

        ' The probe sets ErroreFunzione True when the procedure is absent, and that sends
        ' execution to the shared exit.
        If ErroreFunzione = True Then GoTo EsciDalleQuery
        Try
            Comando = New SqlCommand(NomeComando, Connessione)
            Comando.CommandType = CommandType.StoredProcedure
        Catch Err As Exception
            ErroreFunzione = True
            StringaErrore = Err.Message
            GoTo EsciDalleQuery
        End Try

        NomeParametroSQL = "@Ritorno"
        TipoParametroSQL = SqlDbType.Int
        ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Value = 0
        ParametroSQL.Direction = ParameterDirection.Output

        NomeParametroSQL = "@StringaErrore"
        TipoParametroSQL = SqlDbType.NVarChar
        ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Size = 4000
        ParametroSQL.Value = ""
        ParametroSQL.Direction = ParameterDirection.Output

        NomeParametroSQL = "@SIDOrganizzazione"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        Comando.Parameters(NomeParametroSQL).Value = Organizzazione

        NomeParametroSQL = "@SIDTipoHardware"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        Comando.Parameters(NomeParametroSQL).Value = TipoHardware

        NomeParametroSQL = "@SIDProduttoreHardware"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        Comando.Parameters(NomeParametroSQL).Value = ProduttoreHardware

        NomeParametroSQL = "@SIDModelloHardware"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        Comando.Parameters(NomeParametroSQL).Value = ModelloHardware

        ' The second GUID triple identifies the accessory model; it sits under the same
        ' organisation as the master model, which is given by the first triple.
        NomeParametroSQL = "@SIDTipoHardwareAccessorio"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        Comando.Parameters(NomeParametroSQL).Value = TipoHardwareAccessorio

        NomeParametroSQL = "@SIDProduttoreHardwareAccessorio"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        Comando.Parameters(NomeParametroSQL).Value = ProduttoreHardwareAccessorio

        NomeParametroSQL = "@SIDModelloHardwareAccessorio"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        Comando.Parameters(NomeParametroSQL).Value = ModelloHardwareAccessorio

        ' Failures raised by the server get local code 1001 and the exception message, just like
        ' in the delete routines.
        Try
            Comando.ExecuteNonQuery()
        Catch Err As Exception
            ErroreFunzione = True
            NumeroErrore = 1001
            StringaErrore = Err.Message
            GoTo EsciDalleQuery
        End Try

        ' After execution the code and text come from the procedure's outputs; the text is then
        ' overwritten by the mapping below for every listed code.
        NumeroErrore = Comando.Parameters("@Ritorno").Value
        Try
            StringaErrore = Comando.Parameters("@StringaErrore").Value
        Catch

            StringaErrore = ""

        End Try

        ' Success still needs a strictly positive code; 0 and every negative code set
        ' ErroreFunzione True.
        If NumeroErrore > 0 Then
            ErroreFunzione = False
        Else

            ErroreFunzione = True

        End If

        ' Unlike the delete routine, this mapping also replaces the text for -1, and it uses
        ' StringaDescrizioneErrore30 for the success code 1.
        Select Case NumeroErrore
            Case 1
                StringaErrore = StringaDescrizioneErrore30(NomeComando, NumeroErrore)
            Case -1
                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
            ' -10 means the master–accessory pair is already associated, so a repeated call for
            ' the same pair is reported as an error rather than ignored.
            Case -10
                StringaErrore = My.Resources.L_associazione_specificata_è_già_presente
            Case -9
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_modello_hardware_accessorio_non_esiste
            Case -8
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_modello_hardware_master_non_esiste
            Case -7
                ' -7 rejects a model being set as its own accessory, that is, when both GUID
                ' triples refer to the same model.
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_modello_hardware_master_è_uguale_al_modello_hardware_accessorio
            Case -6
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Oggetto_di_sistema
            Case -5
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
            Case -4
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
            Case -3
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
            ' Codes not listed, such as -2 or 0, give the generic message with the procedure name
            ' and number; for example, a return of 0 yields the generic text followed by " (name
            ' [0])".
            Case Else
                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
        End Select

' All paths past a successful Open converge here, so the connection is closed exactly once.
EsciDalleQuery:
        Connessione.Close()
        Exit Sub


    End Sub

#End Region

#Region "SPAccessorioHardwareAggiungi303"


    '****************************************************************
    'Routine:       SPAccessorioHardwareAggiungi303
    'Tipo:          Stored Procedure Scrittura
    'Data:          20040216
    'Ultima modifica:   20040216
    'Descrizione:   Aggiunge ad un modello hardware un modello 
    '               hardware accessorio
    'Dipendenze:    Tabelle ModelliHardware, AssModelliHardware
    '               e Organizzazioni 
    '****************************************************************
    Friend Sub SPAccessorioHardwareAggiungi303(ByVal Server As String,
                                               ByVal DataBase As String,
                                               ByVal Organizzazione As Guid,
                                               ByVal TipoHardware As Guid,
                                               ByVal ProduttoreHardware As Guid,
                                               ByVal ModelloHardware As Guid,
                                               ByVal TipoHardwareAccessorio As Guid,
                                               ByVal ProduttoreHardwareAccessorio As Guid,
                                               ByVal ModelloHardwareAccessorio As Guid)


        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand


        ' This 303 variant calls the same association procedure as SPAccessorioHardwareAggiungi300
        ' with the same parameters and differs only in how messages are produced.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPAccessorioHardwareAggiungi).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0

        Connessione = New SqlConnection(StringaConnessione(Server, DataBase))
        Try
            Connessione.Open()
        Catch Err As Exception
            ErroreFunzione = True
            StringaErrore = Err.Message
            Exit Sub
        End Try

        ' The existence check runs first, so a missing procedure is reported through the
        ' version-availability resource.
        StringaSQL = "Select * from Sysobjects"
        StringaSQL &= " where id = object_id(@NomeOggetto)"
        Comando = New SqlCommand(StringaSQL, Connessione)
        Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")

        Try
            TabellaSQL = Comando.ExecuteReader()
        Catch Err As Exception
            ErroreFunzione = True
            StringaErrore = Err.Message
            GoTo EsciDalleQuery
        End Try

        With TabellaSQL
            If .HasRows = True Then
                StringaErrore = ""
                ErroreFunzione = False
            Else
                ErroreFunzione = True
                StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione

            End If
            .Close()
        End With

        ' Jumps past command creation when the probe failed, leaving its message in StringaErrore.
        If ErroreFunzione = True Then GoTo EsciDalleQuery
        Try
            Comando = New SqlCommand(NomeComando, Connessione)
            Comando.CommandType = CommandType.StoredProcedure
        Catch Err As Exception
            ErroreFunzione = True
            StringaErrore = Err.Message
            GoTo EsciDalleQuery
        End Try

        NomeParametroSQL = "@Ritorno"
        TipoParametroSQL = SqlDbType.Int
        ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Value = 0
        ParametroSQL.Direction = ParameterDirection.Output

        NomeParametroSQL = "@StringaErrore"
        TipoParametroSQL = SqlDbType.NVarChar
        ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Size = 4000
        ParametroSQL.Value = ""
        ParametroSQL.Direction = ParameterDirection.Output

        NomeParametroSQL = "@SIDOrganizzazione"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        Comando.Parameters(NomeParametroSQL).Value = Organizzazione

        NomeParametroSQL = "@SIDTipoHardware"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        Comando.Parameters(NomeParametroSQL).Value = TipoHardware

        NomeParametroSQL = "@SIDProduttoreHardware"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        Comando.Parameters(NomeParametroSQL).Value = ProduttoreHardware

        NomeParametroSQL = "@SIDModelloHardware"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        Comando.Parameters(NomeParametroSQL).Value = ModelloHardware

        ' The accessory triple is bound after the master triple; the names must match the
        ' procedure's parameters because binding is by name.
        NomeParametroSQL = "@SIDTipoHardwareAccessorio"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        Comando.Parameters(NomeParametroSQL).Value = TipoHardwareAccessorio

        NomeParametroSQL = "@SIDProduttoreHardwareAccessorio"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        Comando.Parameters(NomeParametroSQL).Value = ProduttoreHardwareAccessorio

        NomeParametroSQL = "@SIDModelloHardwareAccessorio"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        Comando.Parameters(NomeParametroSQL).Value = ModelloHardwareAccessorio

        ' A server exception sets NumeroErrore to 1001 and skips the translation, so StringaErrore
        ' keeps the raw exception text.
        Try
            Comando.ExecuteNonQuery()
        Catch Err As Exception
            ErroreFunzione = True
            NumeroErrore = 1001
            StringaErrore = Err.Message
            GoTo EsciDalleQuery
        End Try

        ' @Ritorno decides success below, and @StringaErrore is only kept for codes -1 and -2.
        NumeroErrore = Comando.Parameters("@Ritorno").Value
        Try
            StringaErrore = Comando.Parameters("@StringaErrore").Value
        Catch

            StringaErrore = ""

        End Try

        ' For example, a return of -10 (association already present) gives ErroreFunzione True.
        If NumeroErrore > 0 Then
            ErroreFunzione = False
        Else

            ErroreFunzione = True

        End If

        ' As in SPModelloHardwareElimina303, codes -1 and -2 keep the procedure's own text, and
        ' all other codes are described by StringaDescrizioneErrore30.
        If NumeroErrore <> -1 And NumeroErrore <> -2 Then StringaErrore = StringaDescrizioneErrore30(NomeComando, NumeroErrore)

' The single exit point closes the connection on every path that opened it.
EsciDalleQuery:
        Connessione.Close()
        Exit Sub


    End Sub

#End Region

#End Region


End Class
