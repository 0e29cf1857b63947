''' <summary>
''' Generates the T-SQL that creates and upgrades the HardwareComponentiHardware table, with one set
''' of scripts per schema version. For each version, a columns script and a primary-key script are
''' built separately. A service-pack script then joins them inside a transaction: it creates the
''' table when it is absent and otherwise brings it to the new layout. The 3.5.0 upgrade rebuilds
''' the table through a Tmp_ copy and turns the one-character TipoAggiornamento into the bit
''' AggiornamentoAutomatico. ScriptGrant supplies the permission statements for the same table.
''' </summary>
Public Class Tabella_HardwareComponentiHardware
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        MyBase.TipoOggetto_inherited = TipoOggetto.TABELLA
        MyBase.NomeOggetto_inherited = "HardwareComponentiHardware"
        MyBase.VersioneDiCreazione_inherited = New Version(2, 5, 0)
    End Sub


    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            ' The two grants are joined by a carriage return alone and returned as one string:
            ' view definition goes to FunzioniComuni35.UtentiPublic, select to the three other
            ' principals.
            Dim Script As String = "grant view definition on [dbo].[" & MyBase.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            Script &= "grant select on [dbo].[" & MyBase.NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "], [" & FunzioniComuni35.OperatoriLanleRix & "], [" & FunzioniComuni35.CallCenterLanleRix & "]"
            Return Script
        End Get
    End Property

#Region "2.5.9"

    Public Overrides Function ScriptCreazioneColonne_2_5_9() As String
        Dim Script As String

        ' Returns only the parenthesised column list and filegroup, with no CREATE TABLE prefix,
        ' so the caller chooses the table name; the columns are separated by tabs, not line
        ' breaks.
        Script = " ("
        Script &= vbTab & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL,"
        Script &= vbTab & "[SIDHardware] [uniqueidentifier] NOT NULL,"
        Script &= vbTab & "[SIDComponenteHardware] [uniqueidentifier] NOT NULL,"
        Script &= vbTab & "[TipoAggiornamento] [char](1) COLLATE Latin1_General_CI_AS NOT NULL,"
        Script &= vbTab & "[DriverClass] [char](50) COLLATE Latin1_General_CI_AS NOT NULL,"
        Script &= vbTab & "[DescrizioneComponenteHardware] [char](100) COLLATE Latin1_General_CI_AS NOT NULL,"
        Script &= vbTab & "[SIDOperatoreModifica] [varbinary](85) NOT NULL,"
        Script &= vbTab & "[DataModifica] [datetime] NOT NULL"
        Script &= " ) ON [PRIMARY]"

        Return Script
    End Function

    Public Overrides Function ScriptAggiuntaConstraint_2_5_9() As String
        Dim Script As String

        ' The key spans organisation, hardware and component, so each component appears once per
        ' hardware of an organisation; the name is built from the table name, giving
        ' PK_HardwareComponentiHardware.
        Script = " ALTER TABLE dbo." & MyBase.NomeOggetto & " ADD CONSTRAINT"
        Script &= "  PK_" & MyBase.NomeOggetto & " PRIMARY KEY CLUSTERED"
        Script &= "  ("
        Script &= vbTab & "  [SIDOrganizzazione] ASC,"
        Script &= vbTab & "  [SIDHardware] ASC,"
        Script &= vbTab & "  [SIDComponenteHardware] ASC"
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

        ' The check matches any object in sys.objects with this name, compared in upper case and
        ' without filtering by type or schema; if one exists, 2.5.9 changes nothing and only
        ' prints a message.
        Script = "  BEGIN TRANSACTION"
        Script &= "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & MyBase.NomeOggetto_inherited.ToUpper & "')"
        Script &= "     BEGIN"
        Script &= "       PRINT 'Versione " & VersioneServicePack.ToString & " - Creazione oggetto " & MyBase.NomeOggetto & "'"
        ' The constraint text starts with a space, so it follows the closing ON [PRIMARY] as a
        ' separate ALTER TABLE statement.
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

#Region " 3.5.0 "

    Public Overrides Function ScriptCreazioneColonne_3_5_0() As String
        Dim Script As String

        ' Compared with 2.5.9, TipoAggiornamento char(1) becomes the bit AggiornamentoAutomatico,
        ' the text columns become nchar with no explicit collation, and the description widens
        ' from 100 to 150.
        Script = " ("
        Script &= vbTab & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL,"
        Script &= vbTab & "[SIDHardware] [uniqueidentifier] NOT NULL,"
        Script &= vbTab & "[SIDComponenteHardware] [uniqueidentifier] NOT NULL,"
        Script &= vbTab & "[AggiornamentoAutomatico] [bit] NOT NULL,"
        Script &= vbTab & "[DriverClass] [nchar](50) NOT NULL,"
        Script &= vbTab & "[DescrizioneComponenteHardware] [nchar](150) NOT NULL,"
        Script &= vbTab & "[SIDOperatoreModifica] [varbinary](85) NOT NULL,"
        Script &= vbTab & "[DataModifica] [datetime] NOT NULL"
        Script &= vbTab & ") ON [PRIMARY]"

        Return Script
    End Function

    Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String
        Dim Script As String

        Script = " ALTER TABLE dbo." & MyBase.NomeOggetto & " ADD CONSTRAINT"
        Script &= "  PK_" & MyBase.NomeOggetto & " PRIMARY KEY CLUSTERED"
        Script &= "  ("
        Script &= vbTab & "  [SIDOrganizzazione] ASC,"
        Script &= vbTab & "  [SIDHardware] ASC,"
        Script &= vbTab & "  [SIDComponenteHardware] ASC"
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

        ' With XACT_ABORT ON, any run-time error rolls back the whole transaction, so the old
        ' table is never left dropped without the renamed copy in its place.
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
        ' The copy is created without its key because PK_ plus the table name still belongs to the
        ' old table and constraint names must be unique in a schema; the key is added only after
        ' DROP TABLE and the rename.
        Script &= "       CREATE TABLE dbo.Tmp_" & MyBase.NomeOggetto & ColonneUltimaVersione
        Script &= "       IF EXISTS(SELECT * FROM dbo." & MyBase.NomeOggetto & ")"
        ' The INSERTs run through EXEC, so each is compiled only when it executes; quotes inside
        ' are doubled. A row marked 'A' gets AggiornamentoAutomatico 1 and any other value gets 0.
        ' For example, a row marked 'M' is copied with 0. Since TipoAggiornamento is NOT NULL,
        ' each row meets exactly one of the two WHERE clauses. HOLDLOCK TABLOCKX keeps an
        ' exclusive table lock until COMMIT.
        Script &= "         EXEC('INSERT INTO dbo.Tmp_" & MyBase.NomeOggetto & " (SIDOrganizzazione, SIDHardware, SIDComponenteHardware, AggiornamentoAutomatico, DriverClass, DescrizioneComponenteHardware, SIDOperatoreModifica, DataModifica)"
        Script &= "           SELECT SIDOrganizzazione, SIDHardware, SIDComponenteHardware, 1, DriverClass, DescrizioneComponenteHardware, SIDOperatoreModifica, DataModifica"
        Script &= "           FROM dbo." & MyBase.NomeOggetto & " WITH (HOLDLOCK TABLOCKX) WHERE TipoAggiornamento = ''A''')"
        Script &= "         EXEC('INSERT INTO dbo.Tmp_" & MyBase.NomeOggetto & " (SIDOrganizzazione, SIDHardware, SIDComponenteHardware, AggiornamentoAutomatico, DriverClass, DescrizioneComponenteHardware, SIDOperatoreModifica, DataModifica)"
        Script &= "           SELECT SIDOrganizzazione, SIDHardware, SIDComponenteHardware, 0, DriverClass, DescrizioneComponenteHardware, SIDOperatoreModifica, DataModifica"
        Script &= "           FROM dbo." & MyBase.NomeOggetto & " WITH (HOLDLOCK TABLOCKX) WHERE TipoAggiornamento <> ''A''')"
        Script &= "       DROP TABLE dbo." & MyBase.NomeOggetto
        ' After sp_rename, the copy carries the original name, so the constraint script, which is
        ' built from NomeOggetto, applies to it.
        Script &= "       EXECUTE sp_rename N'dbo.Tmp_" & MyBase.NomeOggetto & "', N'" & MyBase.NomeOggetto & "', 'OBJECT' "
        Script &= "       " & ConstraintUltimaVersione
        Script &= "     END"
        Script &= " COMMIT"

        Return Script
    End Function

#End Region

End Class
