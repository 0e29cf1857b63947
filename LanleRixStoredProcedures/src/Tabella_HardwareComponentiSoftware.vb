''' <summary>
''' Generates the T-SQL that creates and upgrades the HardwareComponentiSoftware table, with one
''' columns script and one primary-key script per schema version. Each service-pack script wraps
''' them in a transaction: it creates the table when absent, and otherwise leaves it unchanged
''' (2.5.9) or rebuilds it (3.5.0). The 3.5.0 rebuild adds SoftwareProvider, filled by matching a
''' bracketed tag at the start of each 'A' row's description and stripping that prefix. Every row is
''' moved from the old table to a Tmp_ copy, and the names are then swapped.
''' </summary>
Public Class Tabella_HardwareComponentiSoftware
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        MyBase.TipoOggetto_inherited = TipoOggetto.TABELLA
        MyBase.NomeOggetto_inherited = "HardwareComponentiSoftware"
        MyBase.VersioneDiCreazione_inherited = New Version(2, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            ' View definition goes to the public principal and select to the three principals
            ' named in FunzioniComuni35.
            Dim Script As String = "grant view definition on [dbo].[" & MyBase.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            Script &= "grant select on [dbo].[" & MyBase.NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "], [" & FunzioniComuni35.OperatoriLanleRix & "], [" & FunzioniComuni35.CallCenterLanleRix & "]"
            Return Script
        End Get
    End Property

#Region "2.5.9"
    Public Overrides Function ScriptCreazioneColonne_2_5_9() As String
        Dim Script As String

        ' These char columns have no COLLATE clause, so they take the database default collation.
        Script = " ("
        Script &= vbTab & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL,"
        Script &= vbTab & "[SIDHardware] [uniqueidentifier] NOT NULL,"
        Script &= vbTab & "[DescrizioneComponenteSoftware] [char](100) NOT NULL,"
        Script &= vbTab & "[TipoAggiornamento] [char](1) NOT NULL,"
        Script &= vbTab & "[Patch] [bit] NOT NULL,"
        Script &= vbTab & "[SIDOperatoreModifica] [varbinary](85) NOT NULL,"
        Script &= vbTab & "[DataModifica] [datetime] NOT NULL"
        Script &= " ) ON [PRIMARY]"

        Return Script
    End Function

    Public Overrides Function ScriptAggiuntaConstraint_2_5_9() As String
        Dim Script As String

        ' In 2.5.9 the description text is part of the key: there is one row per description per
        ' hardware of an organisation.
        Script = " ALTER TABLE dbo." & MyBase.NomeOggetto & " ADD CONSTRAINT"
        Script &= "  PK_" & MyBase.NomeOggetto & " PRIMARY KEY CLUSTERED"
        Script &= "  ("
        Script &= vbTab & "  [SIDOrganizzazione] ASC,"
        Script &= vbTab & "  [SIDHardware] ASC,"
        Script &= vbTab & vbTab & "[DescrizioneComponenteSoftware] ASC"
        Script &= "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

        Return Script
    End Function

    Public Overrides Function ScriptServicePack_2_5_9() As String
        MyBase.ScriptServicePack_2_5_9()

        Dim VersioneServicePack As New Version(2, 5, 9)

        Dim ColonneUltimaVersione As String
        Dim ConstraintUltimaVersione As String

        ColonneUltimaVersione = ScriptCreazioneColonne_2_5_9()
        ConstraintUltimaVersione = ScriptAggiuntaConstraint_2_5_9()

        Dim Script As String

        ' Creates the table and key only when no object of this name exists; otherwise it only
        ' prints that nothing changed.
        Script = "  BEGIN TRANSACTION"
        Script &= "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & MyBase.NomeOggetto_inherited.ToUpper & "')"
        Script &= "     BEGIN"
        Script &= "       PRINT 'Versione " & VersioneServicePack.ToString & " - Creazione oggetto " & MyBase.NomeOggetto & "'"
        Script &= "       CREATE TABLE dbo." & MyBase.NomeOggetto & ColonneUltimaVersione & ConstraintUltimaVersione
        Script &= "     END"
        Script &= "   ELSE"
        Script &= "     BEGIN"
        Script &= "       PRINT 'Versione " & VersioneServicePack.ToString & " - Aggiornamento oggetto " & MyBase.NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
        Script &= "     END"
        Script &= " COMMIT"

        Return Script
    End Function

#End Region


#Region "3.5.0"

    Public Overrides Function ScriptCreazioneColonne_3_5_0() As String
        Dim Script As String

        ' 3.5.0 adds SoftwareProvider nchar(10), replaces TipoAggiornamento with the bit
        ' AggiornamentoAutomatico and widens the description to nchar(150); the longest provider
        ' written by the migration, WINFIX, has 6 characters.
        Script = " ("
        Script &= vbTab & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL,"
        Script &= vbTab & "[SIDHardware] [uniqueidentifier] NOT NULL,"
        Script &= vbTab & "[SoftwareProvider] [nchar](10) NOT NULL,"
        Script &= vbTab & "[DescrizioneComponenteSoftware] [nchar](150) NOT NULL,"
        Script &= vbTab & "[AggiornamentoAutomatico] [bit] NOT NULL,"
        Script &= vbTab & "[Patch] [bit] NOT NULL,"
        Script &= vbTab & "[SIDOperatoreModifica] [varbinary](85) NOT NULL,"
        Script &= vbTab & "[DataModifica] [datetime] NOT NULL"
        Script &= vbTab & ") ON [PRIMARY]"

        Return Script
    End Function

    Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String
        Dim Script As String

        ' SoftwareProvider joins the key before the description, so the same description can
        ' appear once per provider.
        Script = " ALTER TABLE dbo." & MyBase.NomeOggetto & " ADD CONSTRAINT"
        Script &= "  PK_" & MyBase.NomeOggetto & " PRIMARY KEY CLUSTERED"
        Script &= "  ("
        Script &= vbTab & "  [SIDOrganizzazione] ASC,"
        Script &= vbTab & "  [SIDHardware] ASC,"
        Script &= vbTab & vbTab & "[SoftwareProvider] ASC,"
        Script &= vbTab & vbTab & "[DescrizioneComponenteSoftware] ASC"
        Script &= "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

        Return Script
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        MyBase.ScriptServicePack_3_5_0()

        Dim VersioneServicePack As New Version(3, 5, 0)

        Dim ColonneUltimaVersione As String
        Dim ConstraintUltimaVersione As String

        ColonneUltimaVersione = ScriptCreazioneColonne_3_5_0()
        ConstraintUltimaVersione = ScriptAggiuntaConstraint_3_5_0()

        Dim Script As String

        ' If the copy below produces duplicate keys, the final ALTER fails, and under XACT_ABORT
        ' ON the whole upgrade is rolled back.
        Script = "  SET XACT_ABORT ON"
        Script &= "  BEGIN TRANSACTION"
        Script &= "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & UCase(MyBase.NomeOggetto) & "')"
        Script &= "     BEGIN"
        Script &= "       PRINT 'Version " & VersioneServicePack.ToString & " - Creazione oggetto " & MyBase.NomeOggetto & "'"
        Script &= "       CREATE TABLE dbo." & MyBase.NomeOggetto & ColonneUltimaVersione
        Script &= "       " & ConstraintUltimaVersione
        Script &= "     END"
        Script &= "   ELSE"
        Script &= "     BEGIN"
        Script &= "       PRINT 'Version " & VersioneServicePack.ToString & " - Aggiornamento oggetto " & MyBase.NomeOggetto & "'"
        ' The key is left off the copy because the old table still owns the PK_ name; it is added
        ' once that table is dropped and the copy renamed.
        Script &= "       CREATE TABLE dbo.Tmp_" & MyBase.NomeOggetto & ColonneUltimaVersione
        ' When the old table is empty, the copy block is skipped, but the table is still dropped
        ' and replaced by the empty Tmp_ copy.
        Script &= "       IF EXISTS(SELECT * FROM dbo." & MyBase.NomeOggetto & ")"
        Script &= "         BEGIN"
        ' For [WIN32], the match checks 7 characters but the copy starts at position 11, dropping
        ' the first 10. LEN ignores the trailing blanks of the char(100) value, so for 30
        ' non-blank characters SUBSTRING(d, 11, 20) keeps characters 11 to 30. A tagged
        ' description needs at least 10 non-blank characters, or the length passed is negative and
        ' SUBSTRING raises an error.
        Script &= "           EXEC('INSERT INTO dbo.Tmp_" & MyBase.NomeOggetto & " (SIDOrganizzazione, SIDHardware, SoftwareProvider, DescrizioneComponenteSoftware, AggiornamentoAutomatico, Patch, SIDOperatoreModifica, DataModifica)"
        Script &= "             SELECT SIDOrganizzazione, SIDHardware, ''WIN32'', SUBSTRING(DescrizioneComponenteSoftware, 11, LEN(DescrizioneComponenteSoftware) - 10), 1, Patch, SIDOperatoreModifica, DataModifica"
        Script &= "             FROM dbo." & MyBase.NomeOggetto & " WITH (HOLDLOCK TABLOCKX) WHERE TipoAggiornamento = ''A'' AND SUBSTRING(DescrizioneComponenteSoftware, 1, 7) = ''[WIN32]''')"
        ' Deleting each copied group keeps the order meaningful: without it, the catch-all 'A'
        ' insert below would copy the same row again with its prefix.
        Script &= "           DELETE FROM dbo." & MyBase.NomeOggetto & " WHERE TipoAggiornamento = 'A' AND SUBSTRING(DescrizioneComponenteSoftware, 1, 7) = '[WIN32]'"
        ' [WIN64] uses the same offsets as [WIN32]: 7 characters matched, 10 dropped.
        Script &= "           EXEC('INSERT INTO dbo.Tmp_" & MyBase.NomeOggetto & " (SIDOrganizzazione, SIDHardware, SoftwareProvider, DescrizioneComponenteSoftware, AggiornamentoAutomatico, Patch, SIDOperatoreModifica, DataModifica)"
        Script &= "             SELECT SIDOrganizzazione, SIDHardware, ''WIN64'', SUBSTRING(DescrizioneComponenteSoftware, 11, LEN(DescrizioneComponenteSoftware) - 10), 1, Patch, SIDOperatoreModifica, DataModifica"
        Script &= "             FROM dbo." & MyBase.NomeOggetto & " WITH (HOLDLOCK TABLOCKX) WHERE TipoAggiornamento = ''A'' AND SUBSTRING(DescrizioneComponenteSoftware, 1, 7) = ''[WIN64]''')"
        Script &= "           DELETE FROM dbo." & MyBase.NomeOggetto & " WHERE TipoAggiornamento = 'A' AND SUBSTRING(DescrizioneComponenteSoftware, 1, 7) = '[WIN64]'"
        ' [WINFIX] is 8 characters long; the copy starts at 12, dropping 11.
        Script &= "           EXEC('INSERT INTO dbo.Tmp_" & MyBase.NomeOggetto & " (SIDOrganizzazione, SIDHardware, SoftwareProvider, DescrizioneComponenteSoftware, AggiornamentoAutomatico, Patch, SIDOperatoreModifica, DataModifica)"
        Script &= "             SELECT SIDOrganizzazione, SIDHardware, ''WINFIX'', SUBSTRING(DescrizioneComponenteSoftware, 12, LEN(DescrizioneComponenteSoftware) - 11), 1, Patch, SIDOperatoreModifica, DataModifica"
        Script &= "             FROM dbo." & MyBase.NomeOggetto & " WITH (HOLDLOCK TABLOCKX) WHERE TipoAggiornamento = ''A'' AND SUBSTRING(DescrizioneComponenteSoftware, 1, 8) = ''[WINFIX]''')"
        Script &= "           DELETE FROM dbo." & MyBase.NomeOggetto & " WHERE TipoAggiornamento = 'A' AND SUBSTRING(DescrizioneComponenteSoftware, 1, 8) = '[WINFIX]'"
        ' [QFE] is 5 characters long; the copy starts at 9, dropping 8. The provider written is
        ' WINQFE, not the tag text.
        Script &= "           EXEC('INSERT INTO dbo.Tmp_" & MyBase.NomeOggetto & " (SIDOrganizzazione, SIDHardware, SoftwareProvider, DescrizioneComponenteSoftware, AggiornamentoAutomatico, Patch, SIDOperatoreModifica, DataModifica)"
        Script &= "             SELECT SIDOrganizzazione, SIDHardware, ''WINQFE'', SUBSTRING(DescrizioneComponenteSoftware, 9, LEN(DescrizioneComponenteSoftware) - 8), 1, Patch, SIDOperatoreModifica, DataModifica"
        Script &= "             FROM dbo." & MyBase.NomeOggetto & " WITH (HOLDLOCK TABLOCKX) WHERE TipoAggiornamento = ''A'' AND SUBSTRING(DescrizioneComponenteSoftware, 1, 5) = ''[QFE]''')"
        Script &= "           DELETE FROM dbo." & MyBase.NomeOggetto & " WHERE TipoAggiornamento = 'A' AND SUBSTRING(DescrizioneComponenteSoftware, 1, 5) = '[QFE]'"
        ' [OraInst] is 9 characters long; the copy starts at 13, dropping 12, and the provider
        ' written is ORAUI. In each group, the characters dropped equal the tag length plus 3.
        Script &= "           EXEC('INSERT INTO dbo.Tmp_" & MyBase.NomeOggetto & " (SIDOrganizzazione, SIDHardware, SoftwareProvider, DescrizioneComponenteSoftware, AggiornamentoAutomatico, Patch, SIDOperatoreModifica, DataModifica)"
        Script &= "             SELECT SIDOrganizzazione, SIDHardware, ''ORAUI'', SUBSTRING(DescrizioneComponenteSoftware, 13, LEN(DescrizioneComponenteSoftware) - 12), 1, Patch, SIDOperatoreModifica, DataModifica"
        Script &= "             FROM dbo." & MyBase.NomeOggetto & " WITH (HOLDLOCK TABLOCKX) WHERE TipoAggiornamento = ''A'' AND SUBSTRING(DescrizioneComponenteSoftware, 1, 9) = ''[OraInst]''')"
        Script &= "           DELETE FROM dbo." & MyBase.NomeOggetto & " WHERE TipoAggiornamento = 'A' AND SUBSTRING(DescrizioneComponenteSoftware, 1, 9) = '[OraInst]'"
        ' Here the remaining 'A' rows, whose description carries none of the five tags above, are
        ' copied whole under WIN32.
        Script &= "           EXEC('INSERT INTO dbo.Tmp_" & MyBase.NomeOggetto & " (SIDOrganizzazione, SIDHardware, SoftwareProvider, DescrizioneComponenteSoftware, AggiornamentoAutomatico, Patch, SIDOperatoreModifica, DataModifica)"
        Script &= "             SELECT SIDOrganizzazione, SIDHardware, ''WIN32'', DescrizioneComponenteSoftware, 1, Patch, SIDOperatoreModifica, DataModifica"
        Script &= "             FROM dbo." & MyBase.NomeOggetto & " WITH (HOLDLOCK TABLOCKX) WHERE TipoAggiornamento = ''A''')"
        Script &= "           DELETE FROM dbo." & MyBase.NomeOggetto & " WHERE TipoAggiornamento = 'A'"
        ' Rows not marked 'A' keep their full description, tags included, and are all filed under
        ' WIN32 with AggiornamentoAutomatico 0. For example, a row marked 'M' whose description
        ' begins [WIN64] keeps that prefix.
        Script &= "           EXEC('INSERT INTO dbo.Tmp_" & MyBase.NomeOggetto & " (SIDOrganizzazione, SIDHardware, SoftwareProvider, DescrizioneComponenteSoftware, AggiornamentoAutomatico, Patch, SIDOperatoreModifica, DataModifica)"
        Script &= "             SELECT SIDOrganizzazione, SIDHardware, ''WIN32'', DescrizioneComponenteSoftware, 0, Patch, SIDOperatoreModifica, DataModifica"
        Script &= "             FROM dbo." & MyBase.NomeOggetto & " WITH (HOLDLOCK TABLOCKX) WHERE TipoAggiornamento <> ''A''')"
        ' After this delete the old table is empty, because TipoAggiornamento is NOT NULL and so
        ' every row falls into one of the groups above.
        Script &= "           DELETE FROM dbo." & MyBase.NomeOggetto & " WHERE TipoAggiornamento <> 'A'"
        Script &= "         END"
        ' Dropping the old table also drops its key, freeing the PK_ name for the constraint
        ' script that follows sp_rename.
        Script &= "       DROP TABLE dbo." & MyBase.NomeOggetto
        Script &= "       EXECUTE sp_rename N'dbo.Tmp_" & MyBase.NomeOggetto & "', N'" & MyBase.NomeOggetto & "', 'OBJECT' "
        Script &= "       " & ConstraintUltimaVersione
        Script &= "     END"
        Script &= " COMMIT"

        Return Script
    End Function

#End Region

End Class
