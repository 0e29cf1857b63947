''' <summary>
''' Generates the creation script text for a table keyed by SIDOrganizzazione and SIDRiparazione, in
''' a 2.5.9 and a 3.0.0 form, plus its grant statements. For each step, the service-pack method
''' fetches that step's column list and key statement. It wraps them, with PRINT messages, in a
''' BEGIN TRANSACTION/COMMIT block. An IF NOT EXISTS test on sys.objects decides between creating
''' the table and leaving it unchanged. The constructor passes the table kind, the name and the
''' versions 2.5.0 and 3.5.0 to the base.
''' </summary>
Public Class Tabella_TipiRiparazione_ELIMINATA : Inherits ElementoDatabaseGenerico
    Sub New(ByVal VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.TABELLA
        NomeOggetto_inherited = "TipiRiparazione"
        VersioneDiCreazione_inherited = New Version(2, 5, 0)
        VersioneDiEliminazione_inherited = New Version(3, 5, 0)
    End Sub

    ''' <summary>
    ''' Two statements are joined by vbCr. UtentiPublic gets only view definition, while select goes
    ''' to the three LanleRix role names in one statement. No write permission is granted here.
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
        Colonne += " [SIDRiparazione] [uniqueidentifier] NOT NULL,"
        ' Neither step sets a COLLATE on DescrizioneRiparazione, so both the 2.5.9 and 3.0.0 lists
        ' use the database default collation.
        Colonne += " [DescrizioneRiparazione] [char](100) NOT NULL,"
        Colonne += " [SIDOperatoreModifica] [varbinary](85) NOT NULL,"
        Colonne += " [DataModifica] [datetime] NOT NULL,"
        Colonne += " ) ON [PRIMARY]"

        RetStr = Colonne
        Return RetStr
    End Function

    ''' <summary>
    ''' The key statement is appended right after the column list and targets dbo.&lt;name&gt;, so
    ''' it relies on the CREATE TABLE before it having run. The clustered pair (SIDOrganizzazione,
    ''' SIDRiparazione) must be unique.
    ''' </summary>
    Overrides Function ScriptAggiuntaConstraint_2_5_9() As String
        Dim RetStr As String
        Dim Constraint As String

        RetStr = ""
        Constraint = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT"
        Constraint += "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED"
        Constraint += "  ("
        Constraint += "   [SIDOrganizzazione] ASC,"
        Constraint += "   [SIDRiparazione] ASC"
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
        ' The existence check compares upper-cased names, so a differently cased object with the
        ' same name also counts as existing and no CREATE is attempted.
        Script += "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & NomeOggetto_inherited.ToUpper & "')"
        Script += "     BEGIN"
        Script += "       PRINT 'Versione " & VersioneServicePack.ToString & " - Creazione oggetto " & NomeOggetto & "'"
        ' The column list and the ALTER TABLE follow the name with no separator. This gives CREATE
        ' TABLE dbo.<name> ( ... ) ON [PRIMARY] ALTER TABLE dbo.<name> ADD CONSTRAINT PK_<name>
        ' ... inside one BEGIN/END.
        Script += "       CREATE TABLE dbo." & NomeOggetto & CreazioneColonne & CreazioneConstraint
        Script += "     END"
        ' When the object already exists, nothing is changed and only a message is printed, which
        ' makes the script rerunnable.
        Script += "   ELSE"
        Script += "     BEGIN"
        Script += "       PRINT 'Versione " & VersioneServicePack.ToString & " - Aggiornamento oggetto " & NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
        Script += "     END"
        Script += " COMMIT"

        Return Script
    End Function

    ''' <summary>
    ''' These are the same columns as the 2.5.9 list. ScriptServicePack_3_0_0 uses them only when
    ''' the table is missing, so they never reshape a table created earlier.
    ''' </summary>
    Overrides Function ScriptCreazioneColonne_3_0_0() As String
        Dim RetStr As String
        Dim Colonne As String

        RetStr = ""
        Colonne = " ("
        Colonne += " [SIDOrganizzazione] [uniqueidentifier] NOT NULL,"
        Colonne += " [SIDRiparazione] [uniqueidentifier] NOT NULL,"
        Colonne += " [DescrizioneRiparazione] [char](100) NOT NULL,"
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
        Constraint += "  [SIDRiparazione] ASC"
        Constraint += "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

        RetStr = Constraint
        Return RetStr
    End Function

    ''' <summary>
    ''' This repeats the guarded create for 3.0.0. On a database that already ran 2.5.9, it takes
    ''' the ELSE branch and only prints 'Versione 3.0.0 - Aggiornamento oggetto ...'.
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
