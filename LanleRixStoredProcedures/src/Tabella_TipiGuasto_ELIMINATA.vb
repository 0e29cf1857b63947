''' <summary>
''' Produces T-SQL strings for a table keyed by SIDOrganizzazione and SIDGuasto, for the schema
''' steps 2.5.9 and 3.0.0. Each ScriptServicePack method takes the column list and the primary-key
''' statement of its own step and places them in one transaction. That transaction creates the table
''' only when no object of that name exists, and otherwise only prints a message. The constructor
''' sets the object kind, the name and the versions 2.5.0 and 3.5.0 on the base. No SQL is executed
''' here; callers receive text.
''' </summary>
Public Class Tabella_TipiGuasto_ELIMINATA : Inherits ElementoDatabaseGenerico
    Sub New(ByVal VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.TABELLA
        NomeOggetto_inherited = "TipiGuasto"
        VersioneDiCreazione_inherited = New Version(2, 5, 0)
        VersioneDiEliminazione_inherited = New Version(3, 5, 0)
    End Sub

    ''' <summary>
    ''' Two statements separated by vbCr. UtentiPublic may only see the definition, while select
    ''' goes just to the three LanleRix roles.
    ''' </summary>
    Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim retStr As String

            retStr = ""
            retStr = retStr + "grant view definition on [dbo].[" & NomeOggetto _
                     & "] to [" & UtentiPublic & "]" & vbCr
            retStr = retStr + "grant select on [dbo].[" & NomeOggetto _
                     & "] to [" & SupervisoriLanleRix & "], [" & OperatoriLanleRix & "], [" & CallCenterLanleRix & "]"


            Return retStr
        End Get
    End Property

    Overrides Function ScriptCreazioneColonne_2_5_9() As String
        Dim RetStr As String
        Dim Colonne As String

        RetStr = ""
        Colonne = " ("
        Colonne += " [SIDOrganizzazione] [uniqueidentifier] NOT NULL,"
        Colonne += " [SIDGuasto] [uniqueidentifier] NOT NULL,"
        ' Only the 2.5.9 list pins DescrizioneGuasto to Latin1_General_CI_AS. The 3.0.0 list has
        ' no COLLATE, so a table created by that step takes the database default collation.
        Colonne += " [DescrizioneGuasto] [char](100) COLLATE Latin1_General_CI_AS NOT NULL,"
        Colonne += " [SIDOperatoreModifica] [varbinary](85) NOT NULL,"
        Colonne += " [DataModifica] [datetime] NOT NULL,"
        Colonne += " ) ON [PRIMARY]"

        RetStr = Colonne
        Return RetStr
    End Function

    ''' <summary>
    ''' The key is returned as a separate ALTER TABLE, so it runs after the CREATE TABLE it is
    ''' appended to. The clustered key (SIDOrganizzazione, SIDGuasto) lets one SIDGuasto value occur
    ''' once per organization.
    ''' </summary>
    Overrides Function ScriptAggiuntaConstraint_2_5_9() As String
        Dim RetStr As String
        Dim Constraint As String

        RetStr = ""
        Constraint = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT"
        Constraint += "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED"
        Constraint += "  ("
        Constraint += "   [SIDOrganizzazione] ASC,"
        Constraint += "   [SIDGuasto] ASC"
        ' With IGNORE_DUP_KEY = OFF, inserting an existing key pair raises an error rather than
        ' silently skipping the row.
        Constraint += "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

        RetStr = Constraint
        Return RetStr
    End Function

    Overrides Function ScriptServicePack_2_5_9() As String

        MyBase.ScriptServicePack_2_5_9()

        Dim VersioneServicePack As Version = New Version(2, 5, 9)
        Dim CreazioneColonne As String
        Dim CreazioneConstraint As String
        Dim Script As String

        CreazioneColonne = ScriptCreazioneColonne_2_5_9()
        CreazioneConstraint = ScriptAggiuntaConstraint_2_5_9()

        Script = "  BEGIN TRANSACTION"
        ' Upper-casing both sides makes the name match case-insensitive under any collation.
        ' sys.objects holds every object kind, so any object of this name sends the script to the
        ' ELSE branch.
        Script += "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & NomeOggetto_inherited.ToUpper & "')"
        Script += "     BEGIN"
        Script += "       PRINT 'Versione " & VersioneServicePack.ToString & " - Creazione oggetto " & NomeOggetto & "'"
        Script += "       CREATE TABLE dbo." & NomeOggetto & CreazioneColonne & CreazioneConstraint
        Script += "     END"
        ' An existing object is not altered, so rerunning the script, or running it after the
        ' table exists, only prints the message.
        Script += "   ELSE"
        Script += "     BEGIN"
        Script += "       PRINT 'Versione " & VersioneServicePack.ToString & " - Aggiornamento oggetto " & NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
        Script += "     END"
        Script += " COMMIT"

        Return Script
    End Function

    ''' <summary>
    ''' Only ScriptServicePack_3_0_0 reads this list. Since that script skips existing tables, a
    ''' table built from the 2.5.9 list keeps its earlier definition.
    ''' </summary>
    Overrides Function ScriptCreazioneColonne_3_0_0() As String
        Dim RetStr As String
        Dim Colonne As String

        RetStr = ""
        Colonne = " ("
        Colonne += " [SIDOrganizzazione] [uniqueidentifier] NOT NULL,"
        Colonne += " [SIDGuasto] [uniqueidentifier] NOT NULL,"
        Colonne += " [DescrizioneGuasto] [char](100) NOT NULL,"
        Colonne += " [SIDOperatoreModifica] [varbinary](85) NOT NULL,"
        Colonne += " [DataModifica] [datetime] NOT NULL"
        Colonne += vbTab & ") ON [PRIMARY]"

        RetStr = Colonne
        Return RetStr
    End Function

    Overrides Function ScriptAggiuntaConstraint_3_0_0() As String
        Dim RetStr As String
        Dim Constraint As String

        RetStr = ""
        Constraint = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT"
        Constraint += "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED"
        Constraint += "  ("
        Constraint += "  [SIDOrganizzazione] ASC,"
        Constraint += "  [SIDGuasto] ASC"
        Constraint += "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

        RetStr = Constraint
        Return RetStr
    End Function

    ''' <summary>
    ''' This is the same guarded create as the 2.5.9 step, with 3.0.0 in the messages. Version(3, 0,
    ''' 0).ToString yields "3.0.0", giving e.g. 'Versione 3.0.0 - Creazione oggetto ...'.
    ''' </summary>
    Overrides Function ScriptServicePack_3_0_0() As String

        MyBase.ScriptServicePack_3_0_0()

        Dim VersioneServicePack As Version = New Version(3, 0, 0)
        Dim CreazioneColonne As String
        Dim CreazioneConstraint As String
        Dim Script As String

        CreazioneColonne = ScriptCreazioneColonne_3_0_0()
        CreazioneConstraint = ScriptAggiuntaConstraint_3_0_0()

        Script = "  BEGIN TRANSACTION"
        Script += "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & NomeOggetto_inherited.ToUpper & "')"
        Script += "     BEGIN"
        Script += "       PRINT 'Versione " & VersioneServicePack.ToString & " - Creazione oggetto " & NomeOggetto & "'"
        Script += "       CREATE TABLE dbo." & NomeOggetto & CreazioneColonne & CreazioneConstraint
        Script += "     END"
        Script += "   ELSE"
        Script += "     BEGIN"
        Script += "       PRINT 'Versione " & VersioneServicePack.ToString & " - Aggiornamento oggetto " & NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
        Script += "     END"
        Script += " COMMIT"

        Return Script
    End Function
End Class
