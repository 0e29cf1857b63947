''' <summary>
''' Generates T-SQL for a table keyed by SIDOrganizzazione and SIDSospensione across three schema
''' steps, with grants. The 2.5.9 and 3.0.0 service-pack scripts create the table only when it is
''' missing and otherwise just print a message. The 3.5.0 script also creates a missing table; when
''' the table exists, it rebuilds it through a Tmp_ copy so the added SwDisabled column can be
''' filled. Every script takes its text from the column and key methods of the same step, so a
''' layout change belongs in those.
''' </summary>
Public Class Tabella_TipiSospensione : Inherits ElementoDatabaseGenerico
    Sub New(ByVal VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.TABELLA
        NomeOggetto_inherited = "TipiSospensione"
        ' Only a creation version, 2.5.0, is set; no elimination version is assigned.
        VersioneDiCreazione_inherited = New Version(2, 5, 0)
    End Sub

    ''' <summary>
    ''' Both rights go to UtentiPublic, joined by vbCr into two statements.
    ''' </summary>
    Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim retStr As String

            retStr = ""
            retStr = retStr + "grant view definition on [dbo].[" & NomeOggetto _
                     & "] to [" & UtentiPublic & "]" & vbCr
            retStr = retStr + "grant select on [dbo].[" & NomeOggetto _
                     & "] to [" & UtentiPublic & "]"


            Return retStr
        End Get
    End Property

    ''' <summary>
    ''' vbTab in place of spaces only changes whitespace in the generated SQL. The list still opens
    ''' with " (" so it joins directly after the table name.
    ''' </summary>
    Overrides Function ScriptCreazioneColonne_2_5_9() As String
        Dim RetStr As String
        Dim Colonne As String

        RetStr = ""
        Colonne = " ("
        Colonne += vbTab & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL,"
        Colonne += vbTab & "[SIDSospensione] [uniqueidentifier] NOT NULL,"
        Colonne += vbTab & "[DescrizioneSospensione] [char](100) NOT NULL,"
        Colonne += vbTab & "[SIDOperatoreModifica] [varbinary](85) NOT NULL,"
        Colonne += vbTab & "[DataModifica] [datetime] NOT NULL,"
        Colonne += " ) ON [PRIMARY]"

        RetStr = Colonne
        Return RetStr
    End Function

    ''' <summary>
    ''' This is a separate ALTER TABLE appended after the CREATE. The clustered key
    ''' (SIDOrganizzazione, SIDSospensione) must be unique, and with IGNORE_DUP_KEY = OFF a
    ''' duplicate insert fails with an error.
    ''' </summary>
    Overrides Function ScriptAggiuntaConstraint_2_5_9() As String
        Dim RetStr As String
        Dim Constraint As String

        RetStr = ""
        Constraint = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT"
        Constraint += "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED"
        Constraint += "  ("
        Constraint += vbTab & "  [SIDOrganizzazione] ASC,"
        Constraint += vbTab & "  [SIDSospensione] ASC"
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
        ' The name test upper-cases both sides. Any object in sys.objects with that name, of any
        ' kind or schema, makes the script skip the create.
        Script += "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & NomeOggetto_inherited.ToUpper & "')"
        Script += "     BEGIN"
        Script += "       PRINT 'Versione " & VersioneServicePack.ToString & " - Creazione oggetto " & NomeOggetto & "'"
        Script += "       CREATE TABLE dbo." & NomeOggetto & CreazioneColonne & CreazioneConstraint
        Script += "     END"
        ' The existing table is kept as is; only the message is printed.
        Script += "   ELSE"
        Script += "     BEGIN"
        Script += "       PRINT 'Versione " & VersioneServicePack.ToString & " - Aggiornamento oggetto " & NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
        Script += "     END"
        Script += " COMMIT"

        Return Script
    End Function


    ''' <summary>
    ''' These are the same columns as 2.5.9, used by ScriptServicePack_3_0_0 only when the table
    ''' does not yet exist.
    ''' </summary>
    Overrides Function ScriptCreazioneColonne_3_0_0() As String
        Dim RetStr As String
        Dim Colonne As String

        RetStr = ""
        Colonne = " ("
        Colonne += vbTab & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL,"
        Colonne += vbTab & "[SIDSospensione] [uniqueidentifier] NOT NULL,"
        Colonne += vbTab & "[DescrizioneSospensione] [char](100) NOT NULL,"
        Colonne += vbTab & "[SIDOperatoreModifica] [varbinary](85) NOT NULL,"
        Colonne += vbTab & "[DataModifica] [datetime] NOT NULL,"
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
        Constraint += "  [SIDSospensione] ASC"
        Constraint += "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

        RetStr = Constraint
        Return RetStr
    End Function

    ''' <summary>
    ''' This is the guarded create for 3.0.0; Version(3, 0, 0).ToString makes the messages read
    ''' 'Versione 3.0.0 - ...'.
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

    ''' <summary>
    ''' Adds SwDisabled, NOT NULL without a default. There is no notes column here, so the rebuild
    ''' below supplies only SwDisabled.
    ''' </summary>
    Overrides Function ScriptCreazioneColonne_3_5_0() As String
        Dim RetStr As String
        Dim Colonne As String

        RetStr = ""
        Colonne = " ("
        Colonne += vbTab & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL,"
        Colonne += vbTab & "[SIDSospensione] [uniqueidentifier] NOT NULL,"
        Colonne += vbTab & "[DescrizioneSospensione] [char](100) NOT NULL,"
        Colonne += " [SwDisabled] [bit] NOT NULL,"
        Colonne += vbTab & "[SIDOperatoreModifica] [varbinary](85) NOT NULL,"
        Colonne += vbTab & "[DataModifica] [datetime] NOT NULL"
        Colonne += vbTab & ") ON [PRIMARY]"

        RetStr = Colonne
        Return RetStr
    End Function

    ''' <summary>
    ''' This is the same two-column key as the earlier steps. It is applied after the rebuild's
    ''' rename, once the old table that held the same constraint name has been dropped.
    ''' </summary>
    Overrides Function ScriptAggiuntaConstraint_3_5_0() As String
        Dim RetStr As String
        Dim Constraint As String

        RetStr = ""
        Constraint = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT"
        Constraint += "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED"
        Constraint += "  ("
        Constraint += "  [SIDOrganizzazione] ASC,"
        Constraint += "  [SIDSospensione] ASC"
        Constraint += "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

        RetStr = Constraint
        Return RetStr
    End Function

    Overrides Function ScriptServicePack_3_5_0() As String

        MyBase.ScriptServicePack_3_5_0()

        Dim VersioneServicePack As Version = New Version(3, 5, 0)
        Dim CreazioneColonne As String
        Dim CreazioneConstraint As String
        Dim Script As String

        CreazioneColonne = ScriptCreazioneColonne_3_5_0()
        CreazioneConstraint = ScriptAggiuntaConstraint_3_5_0()

        ' XACT_ABORT ON makes an error inside the EXEC copy roll back the whole transaction, so
        ' the DROP TABLE below never commits on its own.
        Script = "  SET XACT_ABORT ON"
        Script += "  BEGIN TRANSACTION"
        Script += "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & NomeOggetto.ToUpper & "')"
        Script += "     BEGIN"
        Script += "       PRINT 'Version " & VersioneServicePack.ToString & " - Creazione oggetto " & NomeOggetto & "'"
        Script += "       CREATE TABLE dbo." & NomeOggetto & CreazioneColonne
        Script += "       " & CreazioneConstraint
        Script += "     END"
        ' There is no column test here: whenever the table exists, it is copied into Tmp_<name>,
        ' dropped, renamed back and given its key again.
        Script += "   ELSE"
        Script += "     BEGIN"
        Script += "       PRINT 'Version " & VersioneServicePack.ToString & " - Aggiornamento oggetto " & NomeOggetto & "'"
        Script += "       CREATE TABLE dbo.Tmp_" & NomeOggetto & CreazioneColonne
        ' Empty tables skip the copy and go straight to the drop and rename.
        Script += "       IF EXISTS(SELECT * FROM dbo." & NomeOggetto & ")"
        Script += vbTab & "        BEGIN"
        ' The INSERT runs through EXEC so it is compiled only when this branch executes, after
        ' Tmp_<name> exists.
        Script += vbTab & "          EXEC('INSERT INTO dbo.Tmp_" & NomeOggetto & " (SIDOrganizzazione, SIDSospensione, DescrizioneSospensione,"
        Script += "                    SwDisabled, SIDOperatoreModifica, DataModifica)"
        Script += "                    SELECT SIDOrganizzazione, SIDSospensione, DescrizioneSospensione,"
        ' Every copied row gets SwDisabled = 0 and keeps its other values. For example, (Org, S1,
        ' 'Text', sid, date) becomes (Org, S1, 'Text', 0, sid, date).
        Script += "                      0, SIDOperatoreModifica, DataModifica"
        ' HOLDLOCK TABLOCKX holds an exclusive table lock until COMMIT, so no rows can be added
        ' between the copy and the DROP.
        Script += "                      FROM dbo." & NomeOggetto & " WITH (HOLDLOCK TABLOCKX)')"
        Script += "         END"
        ' The drop must come before sp_rename, because the target name stays taken until the old
        ' table is gone.
        Script += "       DROP TABLE dbo." & NomeOggetto
        Script += "       EXECUTE sp_rename N'dbo.Tmp_" & NomeOggetto & "', N'" & NomeOggetto & "', 'OBJECT' "
        ' The key is added after the rename, so dbo.<name> in the ALTER TABLE refers to the
        ' rebuilt table.
        Script += "       " & CreazioneConstraint
        Script += "     END"
        Script += " COMMIT"

        Return Script
    End Function


End Class
