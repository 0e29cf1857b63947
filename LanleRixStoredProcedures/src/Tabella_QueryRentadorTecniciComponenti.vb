''' <summary>
''' Builds the scripts for the QueryRentadorTecniciComponenti table, which links technicians to
''' organizations, support groups and operators, and the grants on it. Release 3.5.0 is the only one
''' here that rebuilds an existing table.
''' </summary>
Public Class Tabella_QueryRentadorTecniciComponenti
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' The base receives the schema version. The kind, the name that all scripts read back through
    ''' NomeOggetto, and 2.5.0 as the creation release are then set.
    ''' </summary>
    Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)

        TipoOggetto_inherited = TipoOggetto.TABELLA
        NomeOggetto_inherited = "QueryRentadorTecniciComponenti"
        VersioneDiCreazione_inherited = New Version(2, 5, 0)
    End Sub

    ''' <summary>
    ''' Two statements joined only by vbCr: view definition to UtentiPublic, then select, with no
    ''' write rights, to SupervisoriLanleRix, OperatoriLanleRix and CallCenterLanleRix.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim Risultato As String

            Risultato = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            Risultato &= "grant select on [dbo].[" & NomeOggetto & "] to " & "[" & SupervisoriLanleRix & "], [" & OperatoriLanleRix & "], [" & CallCenterLanleRix & "]"

            Return Risultato

        End Get
    End Property
    ''' <summary>
    ''' Returns the 2.5.9 column list for appending after the table name. It has five id columns,
    ''' with SIDOperatoreNT as varbinary(85) and the rest uniqueidentifier, then the two audit
    ''' columns, all NOT NULL.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_2_5_9() As String

        Dim Risultato As String

        Risultato = " (" _
            & vbTab & "[SIDTecnico] [uniqueidentifier] NOT NULL," _
            & vbTab & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL," _
            & vbTab & "[SIDGruppoSupporto] [uniqueidentifier] NOT NULL," _
            & vbTab & "[SIDOperatoreNT] [varbinary](85) NOT NULL," _
            & vbTab & "[SIDOperatore] [uniqueidentifier] NOT NULL," _
            & vbTab & "[SIDOperatoreModifica] [varbinary](85) NOT NULL," _
            & vbTab & "[DataModifica] [datetime] NOT NULL," _
            & " ) ON [PRIMARY]"

        Return Risultato

    End Function
    ''' <summary>
    ''' The clustered key spans all five id columns, so one technician may have many rows as long as
    ''' one of the other four differs. A row repeating all five is rejected because IGNORE_DUP_KEY
    ''' is OFF.
    ''' </summary>
    Public Overrides Function ScriptAggiuntaConstraint_2_5_9() As String

        Dim Risultato As String

        Risultato = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" _
            & "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" _
            & "  (" _
            & "	  [SIDTecnico] ASC," _
            & "	  [SIDOrganizzazione] ASC," _
            & "	  [SIDGruppoSupporto] ASC," _
            & "	  [SIDOperatoreNT] ASC," _
            & "	  [SIDOperatore] ASC" _
            & "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

        Return Risultato

    End Function
    Public Overrides Function ScriptServicePack_2_5_9() As String
        Dim Versione As Version
        Dim RigaElencoColonne As String
        Dim RigaAggiuntaConstraint As String
        Dim Risultato As String

        MyBase.ScriptServicePack_2_5_9()
        Risultato = ""

        Versione = New Version(2, 5, 9)
        RigaElencoColonne = ScriptCreazioneColonne_2_5_9()
        RigaAggiuntaConstraint = ScriptAggiuntaConstraint_2_5_9()

        Risultato &= "  BEGIN TRANSACTION"
        ' The case-insensitive match covers all of sys.objects, so any object with this name, of
        ' any kind or schema, sends the script to the no-change branch.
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

    ''' <summary>
    ''' Same seven columns as 2.5.9. The square brackets delimit each name and type, so no space is
    ''' needed between them.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_3_0_0() As String

        Dim Risultato As String

        Risultato = " (" _
            & vbTab & "[SIDTecnico][uniqueidentifier] NOT NULL," _
            & vbTab & "[SIDOrganizzazione][uniqueidentifier] NOT NULL," _
            & vbTab & "[SIDGruppoSupporto][uniqueidentifier] NOT NULL," _
            & vbTab & "[SIDOperatoreNT][varbinary](85) NOT NULL," _
            & vbTab & "[SIDOperatore][uniqueidentifier] NOT NULL," _
            & vbTab & "[SIDOperatoreModifica][varbinary](85) NOT NULL," _
            & vbTab & "[DataModifica][datetime] NOT NULL" _
            & vbTab & ") ON [PRIMARY]"

        Return Risultato

    End Function
    Public Overrides Function ScriptAggiuntaConstraint_3_0_0() As String

        Dim Risultato As String

        Risultato = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" _
            & "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" _
            & "  (" _
            & "  [SIDTecnico] ASC," _
            & "  [SIDOrganizzazione] ASC," _
            & "  [SIDGruppoSupporto] ASC," _
            & "  [SIDOperatoreNT] ASC," _
            & "  [SIDOperatore] ASC" _
            & "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

        Return Risultato

    End Function
    Public Overrides Function ScriptServicePack_3_0_0() As String
        Dim Versione As Version
        Dim RigaElencoColonne As String
        Dim RigaAggiuntaConstraint As String
        Dim Risultato As String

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

    ''' <summary>
    ''' The 3.5.0 layout drops SIDOperatore and inserts SIDTipoGruppoSupporto1 and
    ''' SIDTipoGruppoSupporto2 after SIDOrganizzazione, giving eight NOT NULL columns. The same text
    ''' is used both for a new table and for the Tmp_ copy built when rebuilding an existing one.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_3_5_0() As String

        Dim Risultato As String

        Risultato = " (" _
            & vbTab & "[SIDTecnico] [uniqueidentifier] NOT NULL," _
            & vbTab & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL," _
            & " [SIDTipoGruppoSupporto1] [uniqueidentifier] NOT NULL," _
            & " [SIDTipoGruppoSupporto2] [uniqueidentifier] NOT NULL," _
            & vbTab & "[SIDGruppoSupporto] [uniqueidentifier] NOT NULL," _
            & vbTab & "[SIDOperatoreNT] [varbinary](85) NOT NULL," _
            & vbTab & "[SIDOperatoreModifica] [varbinary](85) NOT NULL," _
            & vbTab & "[DataModifica] [datetime] NOT NULL" _
            & vbTab & ") ON [PRIMARY]"

        Return Risultato

    End Function
    ''' <summary>
    ''' The new six-column key replaces SIDOperatore with the two type columns. It names the table
    ''' without the Tmp_ prefix, so on a rebuild it must run after the rename.
    ''' </summary>
    Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String

        Dim Risultato As String

        Risultato = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" _
            & "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" _
            & "  (" _
            & "  [SIDTecnico] ASC," _
            & "  [SIDOrganizzazione] ASC," _
            & "  [SIDTipoGruppoSupporto1] ASC," _
            & "  [SIDTipoGruppoSupporto2] ASC," _
            & "  [SIDGruppoSupporto] ASC," _
            & "  [SIDOperatoreNT] ASC" _
            & "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

        Return Risultato

    End Function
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

        ' XACT_ABORT makes any failing statement roll back the whole transaction, old table included.
        Risultato &= "  SET XACT_ABORT ON"
        Risultato &= "  BEGIN TRANSACTION"
        Risultato &= "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & UCase(NomeOggetto) & "')"
        Risultato &= "     BEGIN"
        Risultato &= "       PRINT 'Version " & Versione.ToString() & " - Creazione oggetto " & NomeOggetto & "'"
        Risultato &= "       CREATE TABLE dbo." & NomeOggetto & RigaElencoColonne
        Risultato &= "       " & RigaAggiuntaConstraint
        Risultato &= "     END"
        ' Unlike the earlier releases, an existing table is rebuilt rather than left alone. This
        ' branch runs whenever the name exists, so a rerun on an already rebuilt table copies it
        ' again and resets both type columns to the fixed value.
        Risultato &= "   ELSE"
        Risultato &= "     BEGIN"
        Risultato &= "       PRINT 'Version " & Versione.ToString() & " - Aggiornamento oggetto " & NomeOggetto & "'"
        ' The new layout is created under the Tmp_ prefix next to the old table, so the old rows
        ' stay readable for the copy.
        Risultato &= "       CREATE TABLE dbo.Tmp_" & NomeOggetto & RigaElencoColonne
        ' When the old table has no rows, the copy is skipped and an empty new table replaces it.
        Risultato &= "       IF EXISTS(SELECT * FROM dbo." & NomeOggetto & ")"
        ' EXEC compiles the INSERT only when it runs, after dbo.Tmp_ has been created in the same
        ' batch. Inside the EXEC literal each doubled quote becomes one, so
        ' ''00000000-0000-0000-0000-000000000001'' reaches the INSERT as a quoted uniqueidentifier
        ' value.
        Risultato &= "	        EXEC('INSERT INTO dbo.Tmp_" & NomeOggetto & " (SIDTecnico, SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2,"
        Risultato &= "         SIDGruppoSupporto, SIDOperatoreNT, SIDOperatoreModifica, DataModifica)"
        ' Every copied row gets that same fixed value in both type columns. SIDOperatore is not
        ' copied, so its values go away with the old table.
        Risultato &= "         SELECT SIDTecnico, SIDOrganizzazione, ''00000000-0000-0000-0000-000000000001'', ''00000000-0000-0000-0000-000000000001'',"
        Risultato &= "         SIDGruppoSupporto, SIDOperatoreNT, SIDOperatoreModifica, DataModifica"
        ' HOLDLOCK with TABLOCKX takes an exclusive table lock held to the end of the transaction,
        ' so no other session can change the old rows between the copy and the drop.
        Risultato &= "         FROM dbo." & NomeOggetto & " WITH (HOLDLOCK TABLOCKX)')"
        ' Dropping the old table also removes its PK_ constraint, which frees that name for the
        ' key added after the rename; adding the key before this step would clash with it.
        Risultato &= "       DROP TABLE dbo." & NomeOggetto
        ' After sp_rename the new table carries the original name, which is the name the
        ' constraint text refers to.
        Risultato &= "       EXECUTE sp_rename N'dbo.Tmp_" & NomeOggetto & "', N'" & NomeOggetto & "', 'OBJECT' "
        ' Old rows that differ only in SIDOperatore collide under the new key. Two rows with the
        ' same technician, organization, support group and SIDOperatoreNT both get the fixed type
        ' values, so the key fails and XACT_ABORT rolls back the whole rebuild, leaving the old
        ' table.
        Risultato &= "       " & RigaAggiuntaConstraint
        Risultato &= "     END"
        Risultato &= " COMMIT"
        Return Risultato

    End Function

End Class
