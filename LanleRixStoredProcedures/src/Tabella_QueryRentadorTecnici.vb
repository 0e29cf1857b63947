''' <summary>
''' Builds the scripts for the QueryRentadorTecnici table, which holds one row per technician with a
''' description, and the grants on it.
''' </summary>
Public Class Tabella_QueryRentadorTecnici
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' The constructor passes the schema version to the base. It then sets the kind, the name
    ''' QueryRentadorTecnici used by every script, and 2.5.0 as the creation release.
    ''' </summary>
    Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)

        TipoOggetto_inherited = TipoOggetto.TABELLA
        NomeOggetto_inherited = "QueryRentadorTecnici"
        VersioneDiCreazione_inherited = New Version(2, 5, 0)
    End Sub

    ''' <summary>
    ''' Both statements take the table name from NomeOggetto and wrap every name in square brackets;
    ''' neither grants write access.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim Risultato As String

            ' View definition goes to UtentiPublic and select to the three LanleRix roles. The two
            ' statements are separated only by vbCr.
            Risultato = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            Risultato &= "grant select on [dbo].[" & NomeOggetto & "] to " & "[" & SupervisoriLanleRix & "], [" & OperatoriLanleRix & "], [" & CallCenterLanleRix & "]"

            Return Risultato

        End Get
    End Property
    ''' <summary>
    ''' Returns the column list for appending after the table name: the technician id, its
    ''' description and the two audit columns, all NOT NULL. DescrizioneTecnico is char(100), a
    ''' fixed-length type, so a shorter description is stored padded with spaces to 100 characters.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_2_5_9() As String

        Dim Risultato As String

        Risultato = " (" _
            & vbTab & "[SIDTecnico] [uniqueidentifier] NOT NULL," _
            & vbTab & "[DescrizioneTecnico] [char](100) NOT NULL," _
            & vbTab & "[SIDOperatoreModifica] [varbinary](85) NOT NULL," _
            & vbTab & "[DataModifica] [datetime] NOT NULL," _
            & " ) ON [PRIMARY]"

        Return Risultato

    End Function
    ''' <summary>
    ''' The clustered key covers SIDTecnico alone, so each technician has at most one row. Because
    ''' IGNORE_DUP_KEY is OFF, inserting an existing SIDTecnico again fails.
    ''' </summary>
    Public Overrides Function ScriptAggiuntaConstraint_2_5_9() As String

        Dim Risultato As String

        Risultato = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" _
            & "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" _
            & "  (" _
            & "	  [SIDTecnico] ASC" _
            & "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

        Return Risultato

    End Function
    Public Overrides Function ScriptServicePack_2_5_9() As String
        Dim Versione As Version
        Dim RigaElencoColonne As String
        Dim RigaAggiuntaConstraint As String
        Dim Risultato As String

        ' The base method's return value is discarded; only the script built below is returned.
        MyBase.ScriptServicePack_2_5_9()
        Risultato = ""

        ' Version(2, 5, 9).ToString() gives "2.5.9", which appears in both PRINT texts.
        Versione = New Version(2, 5, 9)
        RigaElencoColonne = ScriptCreazioneColonne_2_5_9()
        RigaAggiuntaConstraint = ScriptAggiuntaConstraint_2_5_9()

        ' Fragments are concatenated with no line breaks, so each one's leading spaces separate it
        ' from the previous keyword. BEGIN TRANSACTION and the closing COMMIT lie outside the
        ' IF/ELSE, so both branches end the transaction they share.
        Risultato &= "  BEGIN TRANSACTION"
        ' This compares upper-cased names across all object types and schemas, so any object named
        ' QueryRentadorTecnici counts as existing.
        Risultato &= "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & NomeOggetto_inherited.ToUpper() & "')"
        Risultato &= "     BEGIN"
        Risultato &= "       PRINT 'Versione " & Versione.ToString() & " - Creazione oggetto " & NomeOggetto & "'"
        ' Creation and key addition are joined into one run of text, so the primary key is added
        ' only on the branch that creates the table.
        Risultato &= "       CREATE TABLE dbo." & NomeOggetto & RigaElencoColonne & RigaAggiuntaConstraint
        Risultato &= "     END"
        ' The else branch makes no change, so a table created by an earlier release keeps its
        ' layout.
        Risultato &= "   ELSE"
        Risultato &= "     BEGIN"
        Risultato &= "       PRINT 'Versione " & Versione.ToString() & " - Aggiornamento oggetto " & NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
        Risultato &= "     END"
        Risultato &= " COMMIT"

        Return Risultato

    End Function

    ''' <summary>
    ''' Same four columns and types as 2.5.9; the last column has no trailing comma.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_3_0_0() As String

        Dim Risultato As String

        Risultato = " (" _
            & vbTab & "[SIDTecnico] [uniqueidentifier] NOT NULL," _
            & vbTab & "[DescrizioneTecnico] [char](100) NOT NULL," _
            & vbTab & "[SIDOperatoreModifica] [varbinary](85) NOT NULL," _
            & vbTab & "[DataModifica] [datetime] NOT NULL" _
            & vbTab & ") ON [PRIMARY]"

        Return Risultato

    End Function
    Public Overrides Function ScriptAggiuntaConstraint_3_0_0() As String

        Dim Risultato As String

        ' The key is the same single column as in 2.5.9.
        Risultato = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" _
            & "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" _
            & "  (" _
            & "  [SIDTecnico] ASC" _
            & "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

        Return Risultato

    End Function
    Public Overrides Function ScriptServicePack_3_0_0() As String
        Dim Versione As Version
        Dim RigaElencoColonne As String
        Dim RigaAggiuntaConstraint As String
        Dim Risultato As String

        ' Same create-if-missing flow as 2.5.9, using the 3.0.0 helpers; the base result is again
        ' unused.
        MyBase.ScriptServicePack_3_0_0()
        Risultato = ""

        Versione = New Version(3, 0, 0)
        RigaElencoColonne = ScriptCreazioneColonne_3_0_0()
        RigaAggiuntaConstraint = ScriptAggiuntaConstraint_3_0_0()

        Risultato &= "  BEGIN TRANSACTION"
        Risultato &= "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & NomeOggetto_inherited.ToUpper() & "')"
        Risultato &= "     BEGIN"
        Risultato &= "       PRINT 'Versione " & Versione.ToString() & " - Creazione oggetto " & NomeOggetto & "'"
        Risultato &= "       CREATE TABLE dbo." & NomeOggetto & RigaElencoColonne & RigaAggiuntaConstraint
        Risultato &= "     END"
        Risultato &= "   ELSE"
        Risultato &= "     BEGIN"
        Risultato &= "       PRINT 'Versione " & Versione.ToString() & " - Aggiornamento oggetto " & NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
        Risultato &= "     END"
        Risultato &= " COMMIT"

        Return Risultato

    End Function

    Public Overrides Function ScriptCreazioneColonne_3_5_0() As String

        Dim Risultato As String

        ' The 3.5.0 column text is identical to 3.0.0.
        Risultato = " (" _
            & vbTab & "[SIDTecnico] [uniqueidentifier] NOT NULL," _
            & vbTab & "[DescrizioneTecnico] [char](100) NOT NULL," _
            & vbTab & "[SIDOperatoreModifica] [varbinary](85) NOT NULL," _
            & vbTab & "[DataModifica] [datetime] NOT NULL" _
            & vbTab & ") ON [PRIMARY]"

        Return Risultato

    End Function
    Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String

        Dim Risultato As String

        ' Unchanged from 3.0.0: one clustered key column, with duplicates rejected.
        Risultato = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" _
            & "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" _
            & "  (" _
            & "  [SIDTecnico] ASC" _
            & "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

        Return Risultato

    End Function
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim Versione As Version
        Dim RigaElencoColonne As String
        Dim RigaAggiuntaConstraint As String
        Dim Risultato As String

        ' Same flow with the 3.5.0 helpers. Their columns and key match 3.0.0, so a database
        ' created by any earlier release only gets the no-change message.
        MyBase.ScriptServicePack_3_5_0()
        Risultato = ""

        Versione = New Version(3, 5, 0)
        RigaElencoColonne = ScriptCreazioneColonne_3_5_0()
        RigaAggiuntaConstraint = ScriptAggiuntaConstraint_3_5_0()

        Risultato &= "  BEGIN TRANSACTION"
        Risultato &= "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & NomeOggetto_inherited.ToUpper() & "')"
        Risultato &= "     BEGIN"
        Risultato &= "       PRINT 'Versione " & Versione.ToString() & " - Creazione oggetto " & NomeOggetto & "'"
        Risultato &= "       CREATE TABLE dbo." & NomeOggetto & RigaElencoColonne & RigaAggiuntaConstraint
        Risultato &= "     END"
        Risultato &= "   ELSE"
        Risultato &= "     BEGIN"
        Risultato &= "       PRINT 'Versione " & Versione.ToString() & " - Aggiornamento oggetto " & NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
        Risultato &= "     END"
        Risultato &= " COMMIT"

        Return Risultato

    End Function

End Class
