''' <summary>
''' Produces the T-SQL for the SEGruppiDiServizi table, keyed by organization and service group, and
''' its grant script. The constructor stores the table kind, the name and 3.0.2 as the creation
''' release in inherited fields that the other members read back through NomeOggetto. For releases
''' 3.0.2 and 3.5.0, ScriptServicePack calls its base version, takes the column and primary key text
''' from the helpers of the same release and wraps them in one transaction. That transaction creates
''' the table only when no object with this name exists and otherwise only prints, so 3.5.0 does not
''' alter a table made by 3.0.2.
''' </summary>
Public Class Tabella_SEGruppiDiServizi
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' The base receives the schema version. With 3.0.2 as the creation release, only the 3.0.2 and
    ''' 3.5.0 scripts are overridden in this class.
    ''' </summary>
    Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)

        TipoOggetto_inherited = TipoOggetto.TABELLA
        NomeOggetto_inherited = "SEGruppiDiServizi"
        VersioneDiCreazione_inherited = New Version(3, 0, 2)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim Risultato As String

            ' Grants are read-only: view definition to UtentiPublic, and select to the three LanleRix
            ' roles.
            Risultato = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            Risultato &= "grant select on [dbo].[" & NomeOggetto & "] to " & "[" & SupervisoriLanleRix & "], [" & OperatoriLanleRix & "], [" & CallCenterLanleRix & "]"

            Return Risultato

        End Get
    End Property

    ''' <summary>
    ''' Returns the 3.0.2 column list for appending after the table name. Besides the modification
    ''' audit pair it has a creation pair, SIDOperatoreCreazione and DataCreazione, all NOT NULL.
    ''' DescrizioneGruppoDiServizi is char(255), so shorter text is padded with spaces to 255
    ''' characters.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_3_0_2() As String

        Dim Risultato As String

        Risultato = " (" _
            & vbTab & "[SIDOrganizzazione][uniqueidentifier] NOT NULL," _
            & " [SIDGruppoDiServizi][uniqueidentifier] NOT NULL," _
            & vbTab & "[DescrizioneGruppoDiServizi][char](255) NOT NULL," _
            & vbTab & "[SIDOperatoreModifica][varbinary](85) NOT NULL," _
            & vbTab & "[DataModifica][datetime] NOT NULL," _
            & vbTab & "[SIDOperatoreCreazione][varbinary](85) NOT NULL," _
            & vbTab & "[DataCreazione][datetime] NOT NULL" _
            & vbTab & ") ON [PRIMARY]"

        Return Risultato

    End Function
    ''' <summary>
    ''' The clustered key is organization then service group, so the same SIDGruppoDiServizi may
    ''' appear once under each organization. A second row repeating both values fails because
    ''' IGNORE_DUP_KEY is OFF.
    ''' </summary>
    Public Overrides Function ScriptAggiuntaConstraint_3_0_2() As String

        Dim Risultato As String

        Risultato = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" _
            & "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" _
            & "  (" _
            & "  [SIDOrganizzazione] ASC," _
            & "  [SIDGruppoDiServizi] ASC" _
            & "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

        Return Risultato

    End Function
    Public Overrides Function ScriptServicePack_3_0_2() As String
        Dim Versione As Version
        Dim RigaElencoColonne As String
        Dim RigaAggiuntaConstraint As String
        Dim Risultato As String

        ' The base result is discarded; only the script built below is returned.
        MyBase.ScriptServicePack_3_0_2()
        Risultato = ""

        Versione = New Version(3, 0, 2)
        RigaElencoColonne = ScriptCreazioneColonne_3_0_2()
        RigaAggiuntaConstraint = ScriptAggiuntaConstraint_3_0_2()

        Risultato &= "  BEGIN TRANSACTION"
        ' Upper-casing both sides makes the match ignore case, and any object of this name in
        ' sys.objects, whatever its kind, skips creation.
        Risultato &= "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & NomeOggetto_inherited.ToUpper() & "')"
        Risultato &= "     BEGIN"
        Risultato &= "       PRINT 'Versione " & Versione.ToString() & " - Creazione oggetto " & NomeOggetto & "'"
        ' The key text follows the CREATE TABLE directly, so it is added only when this branch
        ' creates the table.
        Risultato &= "       CREATE TABLE dbo." & NomeOggetto & RigaElencoColonne & RigaAggiuntaConstraint
        Risultato &= "     END"
        Risultato &= "   ELSE"
        ' The else branch changes nothing in the existing table.
        Risultato &= "     BEGIN"
        Risultato &= "       PRINT 'Versione " & Versione.ToString() & " - Aggiornamento oggetto " & NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
        Risultato &= "     END"
        Risultato &= " COMMIT"

        Return Risultato

    End Function

    ''' <summary>
    ''' The description becomes nchar(255), a fixed-length Unicode type; the other columns and the
    ''' key match 3.0.2.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_3_5_0() As String

        Dim Risultato As String

        Risultato = " (" _
            & vbTab & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL," _
            & " [SIDGruppoDiServizi] [uniqueidentifier] NOT NULL," _
            & vbTab & "[DescrizioneGruppoDiServizi] [nchar](255) NOT NULL," _
            & vbTab & "[SIDOperatoreModifica] [varbinary](85) NOT NULL," _
            & vbTab & "[DataModifica] [datetime] NOT NULL," _
            & vbTab & "[SIDOperatoreCreazione] [varbinary](85) NOT NULL," _
            & vbTab & "[DataCreazione] [datetime] NOT NULL" _
            & vbTab & ") ON [PRIMARY]"

        Return Risultato

    End Function
    Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String

        Dim Risultato As String

        Risultato = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" _
            & "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" _
            & "  (" _
            & "  [SIDOrganizzazione] ASC," _
            & "  [SIDGruppoDiServizi] ASC" _
            & "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

        Return Risultato

    End Function
    ''' <summary>
    ''' Same create-if-missing flow. On a table created by 3.0.2 the ELSE branch runs, so its
    ''' description column keeps the char(255) type.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim Versione As Version
        Dim RigaElencoColonne As String
        Dim RigaAggiuntaConstraint As String
        Dim Risultato As String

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
