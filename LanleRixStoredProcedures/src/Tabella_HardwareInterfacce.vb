''' <summary>
''' Describes the HardwareInterfacce table, which lists network interfaces per machine, and builds
''' its 3.5.0 creation script. The constructor records the name and the creation version.
''' ScriptGrant gives read access to supervisors and operators. ScriptServicePack_3_5_0 assembles
''' the column and key texts into a transaction that creates the table only if the name is absent
''' from sys.objects.
''' </summary>
Public Class Tabella_HardwareInterfacce
    Inherits ElementoDatabaseGenerico


#Region " Inherited "

    Public Sub New(ByVal VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)
        ' The fields are set after MyBase.New, so the base class holds this table's type, name and
        ' 3.5.0 creation version.
        TipoOggetto_inherited = TipoOggetto.TABELLA
        NomeOggetto_inherited = "HardwareInterfacce"
        VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
    End Sub


    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim Script As String

            Script = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            ' The two GRANT statements are separated by vbCr. Select goes to supervisors and
            ' operators.
            Script = Script & "grant select on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "], [" & FunzioniComuni35.OperatoriLanleRix & "]"

            Return Script
        End Get
    End Property

#End Region


#Region " Overrides "

    Public Overrides Function ScriptCreazioneColonne_3_5_0() As String
        Dim TestoQuery As String
        ' Every column is NOT NULL. DescrizioneInterfaccia and MACAddress are fixed-length char
        ' fields, padded with spaces up to 150 and 20 characters.
        TestoQuery = " (" & _
                     "	[SIDOrganizzazione] [uniqueidentifier] NOT NULL," & _
                     "	[SIDHardware] [uniqueidentifier] NOT NULL," & _
                     "	[SIDInterfaccia] [uniqueidentifier] NOT NULL," & _
                     "	[DescrizioneInterfaccia] [char](150) NOT NULL," & _
                     "	[MACAddress] [char](20) NOT NULL," & _
                     "	[AggiornamentoAutomatico] [bit] NOT NULL," & _
                     "	[SIDOperatoreModifica] [varbinary](85) NOT NULL," & _
                     "	[DataModifica] [datetime] NOT NULL" & _
                     "	) ON [PRIMARY]"
        Return TestoQuery
    End Function

    Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String
        Dim TestoQuery As String
        ' The key identifies an interface by organization, hardware and its own SIDInterfaccia.
        ' MACAddress is not part of it, so two rows may share the same MAC value as long as their
        ' interface identifiers differ.
        TestoQuery = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" & _
                     "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" & _
                     "  (" & _
                     "	  [SIDOrganizzazione] ASC," & _
                     "	  [SIDHardware] ASC," & _
                     "		[SIDInterfaccia] ASC" & _
                     "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
        Return TestoQuery
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        'lancio la finzione della classe base
        MyBase.ScriptServicePack_3_5_0()
        ' The base method runs first. The returned script comes only from the builders below, and
        ' the version labels the messages.
        Dim VersioneInsert As New System.Version(3, 5, 0)
        Dim TestoQueryColonne As String
        Dim TestoQueryConstraint As String
        TestoQueryColonne = ScriptCreazioneColonne_3_5_0()
        TestoQueryConstraint = ScriptAggiuntaConstraint_3_5_0()
        Dim TestoQuery As String
        TestoQuery = "  BEGIN TRANSACTION"
        ' Both names are upper-cased before comparison, and only the name is checked. Any object
        ' called HardwareInterfacce therefore sends control to the ELSE branch.
        TestoQuery = TestoQuery & "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & NomeOggetto_inherited.ToUpper & "')"
        TestoQuery = TestoQuery & "     BEGIN"
        TestoQuery = TestoQuery & "       PRINT 'Versione " & VersioneInsert.ToString() & " - Creazione oggetto " & NomeOggetto & "'"
        ' The column list and the ALTER TABLE run back to back, so the key exists as soon as the
        ' table does.
        TestoQuery = TestoQuery & "       CREATE TABLE dbo." & NomeOggetto & TestoQueryColonne & TestoQueryConstraint
        TestoQuery = TestoQuery & "     END"
        TestoQuery = TestoQuery & "   ELSE"
        TestoQuery = TestoQuery & "     BEGIN"
        ' For an existing table, the script only prints this line and alters nothing.
        TestoQuery = TestoQuery & "       PRINT 'Versione " & VersioneInsert.ToString() & " - Aggiornamento oggetto " & NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
        TestoQuery = TestoQuery & "     END"
        TestoQuery = TestoQuery & " COMMIT"
        Return TestoQuery
    End Function


#End Region

End Class
