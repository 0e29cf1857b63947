''' <summary>
''' Describes the HardwareDriverClasses table, whose constructor records creation version 2.5.0. The
''' class carries three pairs of column and constraint builders, for 2.5.9, 3.0.0 and 3.5.0. Each
''' ScriptServicePack method calls its base counterpart and then builds one transaction from the
''' pair with the same version suffix. That transaction creates the table only when no object of
''' that name exists. Whichever version's script runs first on a database decides the table's
''' definition, because the later scripts just print a message.
''' </summary>
Public Class Tabella_HardwareDriverClasses
    Inherits ElementoDatabaseGenerico


#Region " Inherited "

    Public Sub New(ByVal VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)
        ' These are set after the base constructor, and the creation version recorded here is
        ' 2.5.0.
        TipoOggetto_inherited = TipoOggetto.TABELLA
        NomeOggetto_inherited = "HardwareDriverClasses"
        VersioneDiCreazione_inherited = New System.Version(2, 5, 0)
    End Sub


    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim Script As String

            Script = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            ' This is the widest select grant in the group: supervisors, operators and the
            ' call-center principal can all read the table. View definition goes to the public
            ' principal.
            Script = Script & "grant select on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "], [" & FunzioniComuni35.OperatoriLanleRix & "], [" & FunzioniComuni35.CallCenterLanleRix & "]"

            Return Script
        End Get
    End Property

#End Region


#Region " Overrides "

    Public Overrides Function ScriptCreazioneColonne_2_5_9() As String
        Dim TestoQuery As String
        ' In the 2.5.9 layout, TipoIcona uses the image type, and both char columns have an
        ' explicit Latin1_General_CI_AS collation, so comparisons on them ignore case but not
        ' accents. The char columns are fixed length and padded with spaces. The list ends with a
        ' comma before the closing parenthesis.
        TestoQuery = " (" & _
                     "	[DriverClass] [char](50) COLLATE Latin1_General_CI_AS NOT NULL," & _
                     "	[TipoIcona] [image] NOT NULL," & _
                     "	[DescrizioneDriverClass] [char](100) COLLATE Latin1_General_CI_AS NOT NULL," & _
                     "	[SIDOperatoreModifica] [varbinary](85) NOT NULL," & _
                     "	[DataModifica] [datetime] NOT NULL," & _
                     " ) ON [PRIMARY]"
        Return TestoQuery
    End Function

    Public Overrides Function ScriptAggiuntaConstraint_2_5_9() As String
        Dim TestoQuery As String
        ' A single-column clustered key: each DriverClass value is stored once. Because of CI
        ' collation and trailing-space padding, "disk" and "DISK  " collide as the same key.
        TestoQuery = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" & _
                     "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" & _
                     "  (" & _
                     "	  [DriverClass] ASC" & _
                     "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
        Return TestoQuery
    End Function

    Public Overrides Function ScriptServicePack_2_5_9() As String
        'lancio la funzione della classe base
        MyBase.ScriptServicePack_2_5_9()
        ' The 2.5.9 label is used only inside the PRINT messages. It must match the builder suffix
        ' used on the next lines so that the text reports the layout that is actually created.
        Dim VersioneInsert As New System.Version(2, 5, 9)
        Dim TestoQueryColonne As String
        Dim TestoQueryConstraint As String
        TestoQueryColonne = ScriptCreazioneColonne_2_5_9()
        TestoQueryConstraint = ScriptAggiuntaConstraint_2_5_9()
        Dim TestoQuery As String
        TestoQuery = "  BEGIN TRANSACTION"
        ' The existence check compares upper-cased names, for example "HARDWAREDRIVERCLASSES"
        ' against upper(name), so case does not matter. Any object with this name skips creation.
        TestoQuery = TestoQuery & "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & NomeOggetto_inherited.ToUpper & "')"
        TestoQuery = TestoQuery & "     BEGIN"
        TestoQuery = TestoQuery & "       PRINT 'Versione " & VersioneInsert.ToString() & " - Creazione oggetto " & NomeOggetto & "'"
        ' The 2.5.9 column list is followed directly by the 2.5.9 ALTER TABLE, so the table and
        ' its key are created in one step.
        TestoQuery = TestoQuery & "       CREATE TABLE dbo." & NomeOggetto & TestoQueryColonne & TestoQueryConstraint
        TestoQuery = TestoQuery & "     END"
        TestoQuery = TestoQuery & "   ELSE"
        TestoQuery = TestoQuery & "     BEGIN"
        ' An existing table is left as it is. A table first made by this 2.5.9 script keeps its
        ' image column and explicit collation even after the 3.0.0 or 3.5.0 scripts run.
        TestoQuery = TestoQuery & "       PRINT 'Versione " & VersioneInsert.ToString() & " - Aggiornamento oggetto " & NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
        TestoQuery = TestoQuery & "     END"
        TestoQuery = TestoQuery & " COMMIT"
        Return TestoQuery
    End Function

    Public Overrides Function ScriptCreazioneColonne_3_0_0() As String
        Dim TestoQuery As String
        ' This layout differs from 2.5.9 in two ways. TipoIcona becomes varbinary(MAX), and the
        ' COLLATE clauses are gone, so the char columns take the database's default collation. It
        ' also has no trailing comma.
        TestoQuery = " (" & _
                     "	[DriverClass] [char](50) NOT NULL," & _
                     "	[TipoIcona] [varbinary](MAX) NOT NULL," & _
                     "	[DescrizioneDriverClass] [char](100) NOT NULL," & _
                     "	[SIDOperatoreModifica] [varbinary](85) NOT NULL," & _
                     "	[DataModifica] [datetime] NOT NULL" & _
                     "	) ON [PRIMARY]"
        Return TestoQuery
    End Function

    Public Overrides Function ScriptAggiuntaConstraint_3_0_0() As String
        Dim TestoQuery As String
        ' This key has the same content as in 2.5.9, only the text layout differs.
        TestoQuery = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" & _
                     "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" & _
                     "  (" & _
                     "  [DriverClass] ASC" & _
                     "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
        Return TestoQuery
    End Function

    Public Overrides Function ScriptServicePack_3_0_0() As String
        'lancio la funzione della classe base
        MyBase.ScriptServicePack_3_0_0()
        ' The base call runs before the text is built. The 3.0.0 label marks the messages, and the
        ' builders with the matching suffix supply the DDL.
        Dim VersioneInsert As New System.Version(3, 0, 0)
        Dim TestoQueryColonne As String
        Dim TestoQueryConstraint As String
        TestoQueryColonne = ScriptCreazioneColonne_3_0_0()
        TestoQueryConstraint = ScriptAggiuntaConstraint_3_0_0()
        Dim TestoQuery As String
        TestoQuery = "  BEGIN TRANSACTION"
        ' This is the same case-insensitive, name-only guard as in the other versions. It lets the
        ' script run on databases at any earlier level without failing on an existing table.
        TestoQuery = TestoQuery & "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & NomeOggetto_inherited.ToUpper & "')"
        TestoQuery = TestoQuery & "     BEGIN"
        TestoQuery = TestoQuery & "       PRINT 'Versione " & VersioneInsert.ToString() & " - Creazione oggetto " & NomeOggetto & "'"
        TestoQuery = TestoQuery & "       CREATE TABLE dbo." & NomeOggetto & TestoQueryColonne & TestoQueryConstraint
        TestoQuery = TestoQuery & "     END"
        TestoQuery = TestoQuery & "   ELSE"
        TestoQuery = TestoQuery & "     BEGIN"
        ' If 2.5.9 already created the table, this branch runs, and the message reports no
        ' modification even though the 3.0.0 column types differ.
        TestoQuery = TestoQuery & "       PRINT 'Versione " & VersioneInsert.ToString() & " - Aggiornamento oggetto " & NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
        TestoQuery = TestoQuery & "     END"
        TestoQuery = TestoQuery & " COMMIT"
        Return TestoQuery
    End Function

    Public Overrides Function ScriptCreazioneColonne_3_5_0() As String
        Dim TestoQuery As String
        ' The 3.5.0 column list is identical to the 3.0.0 one, so a table created by either script
        ' has the same structure.
        TestoQuery = " (" & _
                     "	[DriverClass] [char](50) NOT NULL," & _
                     "	[TipoIcona] [varbinary](MAX) NOT NULL," & _
                     "	[DescrizioneDriverClass] [char](100) NOT NULL," & _
                     "	[SIDOperatoreModifica] [varbinary](85) NOT NULL," & _
                     "	[DataModifica] [datetime] NOT NULL" & _
                     "	) ON [PRIMARY]"
        Return TestoQuery
    End Function

    Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String
        Dim TestoQuery As String
        ' This is the same DriverClass key as in 3.0.0.
        TestoQuery = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" & _
                     "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" & _
                     "  (" & _
                     "  [DriverClass] ASC" & _
                     "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
        Return TestoQuery
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        'lancio la finzione della classe base
        MyBase.ScriptServicePack_3_5_0()
        ' The 3.5.0 label is used only in the PRINT texts. The DDL comes from the 3.5.0 builders.
        Dim VersioneInsert As New System.Version(3, 5, 0)
        Dim TestoQueryColonne As String
        Dim TestoQueryConstraint As String
        TestoQueryColonne = ScriptCreazioneColonne_3_5_0()
        TestoQueryConstraint = ScriptAggiuntaConstraint_3_5_0()
        Dim TestoQuery As String
        TestoQuery = "  BEGIN TRANSACTION"
        ' The upper-cased name test means an existing HardwareDriverClasses object of any case
        ' skips creation.
        TestoQuery = TestoQuery & "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & NomeOggetto_inherited.ToUpper & "')"
        TestoQuery = TestoQuery & "     BEGIN"
        TestoQuery = TestoQuery & "       PRINT 'Versione " & VersioneInsert.ToString() & " - Creazione oggetto " & NomeOggetto & "'"
        TestoQuery = TestoQuery & "       CREATE TABLE dbo." & NomeOggetto & TestoQueryColonne & TestoQueryConstraint
        TestoQuery = TestoQuery & "     END"
        TestoQuery = TestoQuery & "   ELSE"
        TestoQuery = TestoQuery & "     BEGIN"
        TestoQuery = TestoQuery & "       PRINT 'Versione " & VersioneInsert.ToString() & " - Aggiornamento oggetto " & NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
        TestoQuery = TestoQuery & "     END"
        TestoQuery = TestoQuery & " COMMIT"
        Return TestoQuery
    End Function


#End Region

End Class
