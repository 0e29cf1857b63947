''' <summary>
''' Builds the scripts for the QueryRentadorRegioniComponenti table, which holds one row per region,
''' organization and area combination, and the grants on it. Each release method returns a single
''' T-SQL string that creates the table only when no object with that name exists yet.
''' </summary>
Public Class Tabella_QueryRentadorRegioniComponenti
    Inherits ElementoDatabaseGenerico


    ''' <summary>
    ''' The schema version goes to the base constructor. The three inherited fields then set the
    ''' object kind, the name every script below reads back through NomeOggetto, and 2.5.0 as the
    ''' release in which the table first appears.
    ''' </summary>
    Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)

        TipoOggetto_inherited = TipoOggetto.TABELLA
        NomeOggetto_inherited = "QueryRentadorRegioniComponenti"
        VersioneDiCreazione_inherited = New Version(2, 5, 0)
    End Sub

    ''' <summary>
    ''' Every object and role name is wrapped in square brackets. The table name is taken from
    ''' NomeOggetto, so it always matches the name set in the constructor.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim Risultato As String

            ' The two statements are joined by vbCr alone. UtentiPublic gets only view definition.
            ' The three LanleRix roles get select only, so no role here receives insert, update or
            ' delete.
            Risultato = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            Risultato &= "grant select on [dbo].[" & NomeOggetto & "] to " & "[" & SupervisoriLanleRix & "], [" & OperatoriLanleRix & "], [" & CallCenterLanleRix & "]"

            Return Risultato


        End Get
    End Property

    ''' <summary>
    ''' Returns the column list in parentheses, starting with a space so it can be appended directly
    ''' after "CREATE TABLE dbo." and the table name. All five columns are NOT NULL. The primary key
    ''' is not declared here; it is added by the separate ALTER TABLE text from
    ''' ScriptAggiuntaConstraint_2_5_9.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_2_5_9() As String

        Dim Risultato As String

        Risultato = " (" _
            & vbTab & "[SIDRegione] [uniqueidentifier] NOT NULL," _
            & vbTab & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL," _
            & vbTab & "[SIDArea] [uniqueidentifier] NOT NULL," _
            & vbTab & "[SIDOperatoreModifica] [varbinary](85) NOT NULL," _
            & vbTab & "[DataModifica] [datetime] NOT NULL," _
            & " ) ON [PRIMARY]"

        Return Risultato

    End Function
    ''' <summary>
    ''' Adds the clustered key, named PK_ plus the table name, on region, organization and area in
    ''' that order, so rows are stored sorted by region first. With IGNORE_DUP_KEY OFF, inserting a
    ''' second row with the same three values raises an error instead of being skipped, even if
    ''' SIDOperatoreModifica or DataModifica differ.
    ''' </summary>
    Public Overrides Function ScriptAggiuntaConstraint_2_5_9() As String

        Dim Risultato As String

        Risultato = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" _
            & "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" _
            & "  (" _
            & "	  [SIDRegione] ASC," _
            & "	  [SIDOrganizzazione] ASC," _
            & "	  [SIDArea] ASC" _
            & "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

        Return Risultato

    End Function
    Public Overrides Function ScriptServicePack_2_5_9() As String
        Dim Versione As Version
        Dim RigaElencoColonne As String
        Dim RigaAggiuntaConstraint As String
        Dim Risultato As String

        ' The value returned by the base method is discarded; only the text built below is
        ' returned.
        MyBase.ScriptServicePack_2_5_9()
        Risultato = ""

        ' Version.ToString yields "2.5.9", the text shown in both PRINT messages.
        Versione = New Version(2, 5, 9)
        RigaElencoColonne = ScriptCreazioneColonne_2_5_9()
        RigaAggiuntaConstraint = ScriptAggiuntaConstraint_2_5_9()

        ' The fragments are joined without line breaks, so their leading spaces are what keep the
        ' keywords apart: "  BEGIN TRANSACTION" followed by "   IF NOT EXISTS" gives "  BEGIN
        ' TRANSACTION   IF NOT EXISTS".
        Risultato &= "  BEGIN TRANSACTION"
        ' Both sides are upper-cased, so the match ignores case. Because sys.objects covers every
        ' object kind and schema, any object with this name skips creation.
        Risultato &= "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & NomeOggetto_inherited.ToUpper() & "')"
        Risultato &= "     BEGIN"
        Risultato &= "       PRINT 'Versione " & Versione.ToString() & " - Creazione oggetto " & NomeOggetto & "'"
        ' The CREATE TABLE and the ALTER TABLE from the constraint helper sit in the same branch,
        ' so the key is added only when the table is created here.
        Risultato &= "       CREATE TABLE dbo." & NomeOggetto & RigaElencoColonne & RigaAggiuntaConstraint
        Risultato &= "     END"
        ' On an existing object this branch only prints, so nothing in this release's column or
        ' key helpers is applied to it.
        Risultato &= "   ELSE"
        Risultato &= "     BEGIN"
        Risultato &= "       PRINT 'Versione " & Versione.ToString() & " - Aggiornamento oggetto " & NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
        Risultato &= "     END"
        Risultato &= " COMMIT"

        Return Risultato

    End Function

    ''' <summary>
    ''' Same five columns as 2.5.9; only the text before the closing parenthesis differs.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_3_0_0() As String

        Dim Risultato As String

        Risultato = " (" _
            & vbTab & "[SIDRegione] [uniqueidentifier] NOT NULL," _
            & vbTab & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL," _
            & vbTab & "[SIDArea] [uniqueidentifier] NOT NULL," _
            & vbTab & "[SIDOperatoreModifica] [varbinary](85) NOT NULL," _
            & vbTab & "[DataModifica] [datetime] NOT NULL," _
            & vbTab & ") ON [PRIMARY]"

        Return Risultato

    End Function
    Public Overrides Function ScriptAggiuntaConstraint_3_0_0() As String

        Dim Risultato As String

        Risultato = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" _
            & "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" _
            & "  (" _
            & "  [SIDRegione] ASC," _
            & "  [SIDOrganizzazione] ASC," _
            & "  [SIDArea] ASC" _
            & "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

        Return Risultato

    End Function
    Public Overrides Function ScriptServicePack_3_0_0() As String
        Dim Versione As Version
        Dim RigaElencoColonne As String
        Dim RigaAggiuntaConstraint As String
        Dim Risultato As String

        ' As in 2.5.9, the base result is discarded and the table is created only when no object
        ' with this name exists. Once an earlier release has created it, this script only prints
        ' the no-change message.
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

        ' The last column carries no trailing comma here, while the 2.5.9 and 3.0.0 lists end with
        ' one.
        Risultato = " (" _
            & vbTab & "[SIDRegione] [uniqueidentifier] NOT NULL," _
            & vbTab & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL," _
            & vbTab & "[SIDArea] [uniqueidentifier] NOT NULL," _
            & vbTab & "[SIDOperatoreModifica] [varbinary](85) NOT NULL," _
            & vbTab & "[DataModifica] [datetime] NOT NULL" _
            & vbTab & ") ON [PRIMARY]"

        Return Risultato

    End Function
    Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String

        Dim Risultato As String

        Risultato = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" _
            & "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" _
            & "  (" _
            & "  [SIDRegione] ASC," _
            & "  [SIDOrganizzazione] ASC," _
            & "  [SIDArea] ASC" _
            & "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

        Return Risultato

    End Function
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim Versione As Version
        Dim RigaElencoColonne As String
        Dim RigaAggiuntaConstraint As String
        Dim Risultato As String

        ' Same create-if-missing flow. On a database where 2.5.9 or 3.0.0 already created the
        ' table, the 3.5.0 run changes nothing and only prints.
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
