''' <summary>
''' Describes the HardwareIndirizziIP table...
''' </summary>
Public Class Tabella_HardwareInterfacceIndirizziIP
    Inherits ElementoDatabaseGenerico


#Region " Inherited "

    Public Sub New(ByVal VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.TABELLA
        ' NomeOggetto_inherited is assigned after the base constructor, and the uppercase check
        ' below uses this exact value.
        NomeOggetto_inherited = "HardwareInterfacceIndirizziIP"
        VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
    End Sub


    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim Script As String

            Script = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            ' Read access is given to supervisors and operators, and view definition to the public
            ' principal. The two statements are joined by vbCr.
            Script = Script & "grant select on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "], [" & FunzioniComuni35.OperatoriLanleRix & "]"

            Return Script
        End Get
    End Property

#End Region


#Region " Overrides "

    Public Overrides Function ScriptCreazioneColonne_3_5_0() As String
        Dim TestoQuery As String
        ' The first three columns repeat the interface key. IndirizzoIP is char(40), so shorter
        ' addresses are padded with spaces up to 40 characters.
        TestoQuery = " (" & _
                     "	[SIDOrganizzazione] [uniqueidentifier] NOT NULL," & _
                     "	[SIDHardware] [uniqueidentifier] NOT NULL," & _
                     "	[SIDInterfaccia] [uniqueidentifier] NOT NULL," & _
                     "	[IndirizzoIP] [char](40) NOT NULL," & _
                     "	[AggiornamentoAutomatico] [bit] NOT NULL," & _
                     "	[SIDOperatoreModifica] [varbinary](85) NOT NULL," & _
                     "	[DataModifica] [datetime] NOT NULL" & _
                     "	) ON [PRIMARY]"
        Return TestoQuery
    End Function

    Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String
        Dim TestoQuery As String
        ' IndirizzoIP is part of the four-column key, so one interface can have several addresses.
        ' Each address appears once per interface, and a repeated insert raises an error because
        ' IGNORE_DUP_KEY is OFF.
        TestoQuery = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" & _
                     "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" & _
                     "  (" & _
                     "	  [SIDOrganizzazione] ASC," & _
                     "	  [SIDHardware] ASC," & _
                     "		[SIDInterfaccia] ASC," & _
                     "		[IndirizzoIP] ASC" & _
                     "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
        Return TestoQuery
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        'lancio la finzione della classe base
        MyBase.ScriptServicePack_3_5_0()
        ' The base call comes first. The version object is only used to label the PRINT output.
        Dim VersioneInsert As New System.Version(3, 5, 0)
        Dim TestoQueryColonne As String
        Dim TestoQueryConstraint As String
        TestoQueryColonne = ScriptCreazioneColonne_3_5_0()
        TestoQueryConstraint = ScriptAggiuntaConstraint_3_5_0()
        Dim TestoQuery As String
        TestoQuery = "  BEGIN TRANSACTION"
        ' The check is case-insensitive through upper-casing and looks at names only. The name
        ' "HARDWAREINTERFACCEINDIRIZZIIP" is compared with upper(name).
        TestoQuery = TestoQuery & "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & NomeOggetto_inherited.ToUpper & "')"
        TestoQuery = TestoQuery & "     BEGIN"
        TestoQuery = TestoQuery & "       PRINT 'Versione " & VersioneInsert.ToString() & " - Creazione oggetto " & NomeOggetto & "'"
        ' The column text and the constraint text are joined without a separator beyond their own
        ' leading spaces, and both run inside the transaction.
        TestoQuery = TestoQuery & "       CREATE TABLE dbo." & NomeOggetto & TestoQueryColonne & TestoQueryConstraint
        TestoQuery = TestoQuery & "     END"
        TestoQuery = TestoQuery & "   ELSE"
        TestoQuery = TestoQuery & "     BEGIN"
        ' If the table is already present, the script prints the notice and its structure stays as
        ' it is.
        TestoQuery = TestoQuery & "       PRINT 'Versione " & VersioneInsert.ToString() & " - Aggiornamento oggetto " & NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
        TestoQuery = TestoQuery & "     END"
        TestoQuery = TestoQuery & " COMMIT"
        Return TestoQuery
    End Function


#End Region

End Class
