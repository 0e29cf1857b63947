''' <summary>
''' Describes the HardwareDischiLogici table, which holds volume data per machine, and produces its
''' 3.5.0 creation script. The constructor records the name and the creation version. ScriptGrant
''' grants view definition to the public principal and select to supervisors and operators.
''' ScriptServicePack_3_5_0 joins the column list and the key statement inside a transaction guarded
''' by a name check on sys.objects.
''' </summary>
Public Class Tabella_HardwareDischiLogici
    Inherits ElementoDatabaseGenerico


#Region " Inherited "

    Public Sub New(ByVal VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)
        ' The assignments follow MyBase.New so that the inherited fields end up holding this
        ' table's kind, name and version.
        TipoOggetto_inherited = TipoOggetto.TABELLA
        NomeOggetto_inherited = "HardwareDischiLogici"
        VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
    End Sub


    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim Script As String

            Script = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            ' The grant list matches the one on the physical-disk table: supervisors and operators
            ' get select, and the call-center principal does not.
            Script = Script & "grant select on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "], [" & FunzioniComuni35.OperatoriLanleRix & "]"

            Return Script
        End Get
    End Property

#End Region


#Region " Overrides "

    Public Overrides Function ScriptCreazioneColonne_3_5_0() As String
        Dim TestoQuery As String
        ' All columns are NOT NULL. Size and FreeSpace are bigint, so capacities in bytes beyond
        ' the int range are stored without overflow. ProviderName is the widest fixed-length
        ' field, at 255 characters, and shorter values are padded with spaces.
        TestoQuery = " (" & _
                     "	[SIDOrganizzazione] [uniqueidentifier] NOT NULL," & _
                     "	[SIDHardware] [uniqueidentifier] NOT NULL," & _
                     "	[DeviceID] [nchar](20) NOT NULL," & _
                     " [AggiornamentoAutomatico] [bit] NOT NULL," & _
                     "	[Description] [nchar](50) NOT NULL," & _
                     "	[FileSystem] [nchar](20) NOT NULL," & _
                     "	[Size] [bigint] NOT NULL," & _
                     "	[FreeSpace] [bigint] NOT NULL," & _
                     "	[ProviderName] [nchar](255) NOT NULL," & _
                     "	[VolumeSerialNumber] [nchar](100) NOT NULL," & _
                     "	[VolumeName] [nchar](50) NOT NULL," & _
                     "	[SIDOperatoreModifica] [varbinary](85) NOT NULL," & _
                     "	[DataModifica] [datetime] NOT NULL" & _
                     "	) ON [PRIMARY]"
        Return TestoQuery
    End Function

    Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String
        Dim TestoQuery As String
        ' The key is organization, hardware and DeviceID, the same shape as the physical-disk key.
        ' In this table each DeviceID is unique per machine, and a duplicate insert fails because
        ' IGNORE_DUP_KEY is OFF.
        TestoQuery = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" & _
                     "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" & _
                     "  (" & _
                     "	  [SIDOrganizzazione] ASC," & _
                     "	  [SIDHardware] ASC," & _
                     "		[DeviceID] ASC" & _
                     "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
        Return TestoQuery
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        'lancio la finzione della classe base
        MyBase.ScriptServicePack_3_5_0()
        ' The base method is called first. Only this class's own builders feed the returned text,
        ' and the version object is used just for the messages.
        Dim VersioneInsert As New System.Version(3, 5, 0)
        Dim TestoQueryColonne As String
        Dim TestoQueryConstraint As String
        TestoQueryColonne = ScriptCreazioneColonne_3_5_0()
        TestoQueryConstraint = ScriptAggiuntaConstraint_3_5_0()
        Dim TestoQuery As String
        TestoQuery = "  BEGIN TRANSACTION"
        ' Upper-casing both sides makes the existence test ignore case. Because the check looks at
        ' the name only, an unrelated object with the same name also prevents creation.
        TestoQuery = TestoQuery & "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & NomeOggetto_inherited.ToUpper & "')"
        TestoQuery = TestoQuery & "     BEGIN"
        TestoQuery = TestoQuery & "       PRINT 'Versione " & VersioneInsert.ToString() & " - Creazione oggetto " & NomeOggetto & "'"
        ' The column list and the ALTER TABLE are joined directly, so the created table already
        ' carries PK_HardwareDischiLogici when the transaction commits.
        TestoQuery = TestoQuery & "       CREATE TABLE dbo." & NomeOggetto & TestoQueryColonne & TestoQueryConstraint
        TestoQuery = TestoQuery & "     END"
        TestoQuery = TestoQuery & "   ELSE"
        TestoQuery = TestoQuery & "     BEGIN"
        ' On a database that already has the table, this branch only prints. No column is added or
        ' changed.
        TestoQuery = TestoQuery & "       PRINT 'Versione " & VersioneInsert.ToString() & " - Aggiornamento oggetto " & NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
        TestoQuery = TestoQuery & "     END"
        TestoQuery = TestoQuery & " COMMIT"
        Return TestoQuery
    End Function

#End Region

End Class
