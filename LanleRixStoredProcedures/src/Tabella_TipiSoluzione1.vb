''' <summary>
''' First level of solution types. At 3.5.0 an existing old-layout table is rebuilt into the new layout instead
''' of being left alone.
''' </summary>
Public Class Tabella_TipiSoluzione1 : Inherits ElementoDatabaseGenerico
    ''' <summary>
    ''' Only a creation version, 3.5.0, is assigned; no elimination version is set for this table.
    ''' </summary>
    Sub New(ByVal VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.TABELLA
        NomeOggetto_inherited = "TipiSoluzione1"
        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    ''' <summary>
    ''' Both view definition and select go to UtentiPublic, joined by vbCr. No other principal is
    ''' granted anything here.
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
    ''' SwDisabled and NoteTipoSoluzione1 are NOT NULL with no default, which is why the rebuild
    ''' copy below supplies explicit values for them.
    ''' </summary>
    Overrides Function ScriptCreazioneColonne_3_5_0() As String
        Dim RetStr As String
        Dim Colonne As String

        RetStr = ""
        Colonne = " ("
        Colonne += " [SIDOrganizzazione] [uniqueidentifier] NOT NULL,"
        Colonne += " [SIDTipoSoluzione1] [uniqueidentifier] NOT NULL,"
        Colonne += " [DescrizioneTipoSoluzione1] [nchar](100) NOT NULL,"
        Colonne += " [SwDisabled] [bit] NOT NULL,"
        Colonne += " [NoteTipoSoluzione1] [nvarchar](max) NOT NULL,"
        Colonne += " [SIDOperatoreModifica] [varbinary](85) NOT NULL,"
        Colonne += " [DataModifica] [datetime] NOT NULL"
        Colonne += vbTab & ") ON [PRIMARY]"

        RetStr = Colonne
        Return RetStr
    End Function

    Overrides Function ScriptAggiuntaConstraint_3_5_0() As String
        Dim RetStr As String
        Dim Constraint As String

        RetStr = ""
        Constraint = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT"
        Constraint += "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED"
        Constraint += "  ("
        Constraint += "  [SIDOrganizzazione] ASC,"
        Constraint += "  [SIDTipoSoluzione1] ASC"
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

        ' XACT_ABORT ON makes a run-time error roll back the whole transaction, so a failure
        ' during the rebuild does not commit a dropped table.
        Script = "  SET XACT_ABORT ON"
        Script += "  BEGIN TRANSACTION"
        Script += "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & UCase(NomeOggetto) & "')"
        Script += "     BEGIN"
        Script += "       PRINT 'Version " & VersioneServicePack.ToString & " - Creazione oggetto " & NomeOggetto & "'"
        Script += "       CREATE TABLE dbo." & NomeOggetto & CreazioneColonne
        Script += "       " & CreazioneConstraint
        Script += "     END"
        ' COL_LENGTH returns NULL when the column is absent, so only a table without SwDisabled is
        ' rebuilt. A table already in the 3.5.0 layout matches neither branch and is left as is.
        Script += "   ELSE IF COL_LENGTH('dbo." & NomeOggetto & "', 'SwDisabled') IS NULL"
        Script += "     BEGIN"
        Script += "       PRINT 'Version " & VersioneServicePack.ToString & " - Aggiornamento oggetto " & NomeOggetto & "'"
        Script += "       CREATE TABLE dbo.Tmp_" & NomeOggetto & CreazioneColonne
        ' An empty table skips the copy and goes straight to the drop and rename.
        Script += "       IF EXISTS(SELECT * FROM dbo." & NomeOggetto & ")"
        Script += vbTab & "        BEGIN"
        ' The INSERT runs through EXEC, so it is compiled only when this branch executes, after
        ' Tmp_<name> has been created in the same batch.
        Script += vbTab & "          EXEC('INSERT INTO dbo.Tmp_" & NomeOggetto & " (SIDOrganizzazione, SIDTipoSoluzione1, DescrizioneTipoSoluzione1,"
        Script += "                   SwDisabled, NoteTipoSoluzione1, SIDOperatoreModifica, DataModifica)"
        Script += "                   SELECT SIDOrganizzazione, SIDTipoSoluzione1, DescrizioneTipoSoluzione1,"
        ' Each row gets SwDisabled 0 and an empty note. The VB literal writes '''' into the SQL,
        ' and inside the EXEC string that becomes '', an empty string.
        Script += "                     0, '''', SIDOperatoreModifica, DataModifica"
        ' HOLDLOCK TABLOCKX keeps an exclusive lock on the old table until COMMIT, so no rows
        ' change between the copy and the DROP.
        Script += "                     FROM dbo." & NomeOggetto & " WITH (HOLDLOCK TABLOCKX)')"
        Script += "          IF @@ERROR <> 0 BEGIN ROLLBACK TRANSACTION; RETURN; END"
        Script += "         END"
        Script += "       DROP TABLE dbo." & NomeOggetto
        Script += "       EXECUTE sp_rename N'dbo.Tmp_" & NomeOggetto & "', N'" & NomeOggetto & "', 'OBJECT' "
        ' The key is added only after the old table is dropped and Tmp_ is renamed. Until then, a
        ' constraint named PK_<name> on the old table would block the name.
        Script += "       " & CreazioneConstraint
        Script += "     END"
        Script += " COMMIT"

        Return Script
    End Function


End Class
