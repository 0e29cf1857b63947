''' <summary>
''' Describes the HardwareLogModifiche table, a numbered list of changes per machine, created in
''' schema version 3.0.0. There are two builder pairs with identical content, one for 3.0.0 and one
''' for 3.5.0. Each ScriptServicePack method calls its base method and then builds a transaction
''' from the pair with its own suffix. The table is created only if the name is not yet in
''' sys.objects. A database that already received the 3.0.0 script therefore only gets a message
''' from the 3.5.0 one.
''' </summary>
Public Class Tabella_HardwareLogModifiche
    Inherits ElementoDatabaseGenerico


#Region " Inherited "

    Public Sub New(ByVal VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.TABELLA
        NomeOggetto_inherited = "HardwareLogModifiche"
        ' This table's creation version is 3.0.0, earlier than the other hardware detail tables
        ' here. It is set after the base constructor runs.
        VersioneDiCreazione_inherited = New System.Version(3, 0, 0)
    End Sub


    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim Script As String

            Script = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            ' Supervisors, operators and the call-center principal all get select, and the public
            ' principal gets view definition.
            Script = Script & "grant select on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "], [" & FunzioniComuni35.OperatoriLanleRix & "], [" & FunzioniComuni35.CallCenterLanleRix & "]"

            Return Script
        End Get
    End Property

#End Region


#Region " Overrides "

    Public Overrides Function ScriptCreazioneColonne_3_0_0() As String
        Dim TestoQuery As String
        ' ProgressivoModifica is a plain int with no IDENTITY property, so whoever inserts rows
        ' must supply the number. All five columns are NOT NULL.
        TestoQuery = " (" & _
                     " [SIDOrganizzazione] [uniqueidentifier] NOT NULL," & _
                     " [SIDHardware] [uniqueidentifier] NOT NULL," & _
                     " [ProgressivoModifica] [int] NOT NULL," & _
                     " [DataModifica] [datetime] NOT NULL," & _
                     " [SIDOperatoreModifica] [varbinary](85) NOT NULL" & _
                     "	) ON [PRIMARY]"
        Return TestoQuery
    End Function

    Public Overrides Function ScriptAggiuntaConstraint_3_0_0() As String
        Dim TestoQuery As String
        ' The key is organization, hardware and change number. For example, changes 1, 2 and 3 of
        ' one machine are three rows, and writing number 2 again for the same machine fails
        ' because IGNORE_DUP_KEY is OFF. Numbering restarts independently for each machine.
        TestoQuery = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" & _
                     "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" & _
                     "  (" & _
                     "  [SIDOrganizzazione] ASC," & _
                     "  [SIDHardware] ASC," & _
                     "  [ProgressivoModifica] ASC" & _
                     "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
        Return TestoQuery
    End Function

    Public Overrides Function ScriptServicePack_3_0_0() As String
        'lancio la finzione della classe base
        MyBase.ScriptServicePack_3_0_0()
        ' The base call runs first. The 3.0.0 label matches the builders used on the next lines
        ' and appears only in the messages.
        Dim VersioneInsert As New System.Version(3, 0, 0)
        Dim TestoQueryColonne As String
        Dim TestoQueryConstraint As String
        TestoQueryColonne = ScriptCreazioneColonne_3_0_0()
        TestoQueryConstraint = ScriptAggiuntaConstraint_3_0_0()
        Dim TestoQuery As String
        TestoQuery = "  BEGIN TRANSACTION"
        ' The guard compares upper-cased names, so "HARDWARELOGMODIFICHE" matches regardless of
        ' case. Any object with that name skips creation.
        TestoQuery = TestoQuery & "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & NomeOggetto_inherited.ToUpper & "')"
        TestoQuery = TestoQuery & "     BEGIN"
        TestoQuery = TestoQuery & "       PRINT 'Versione " & VersioneInsert.ToString() & " - Creazione oggetto " & NomeOggetto & "'"
        ' The 3.0.0 column list and key statement are joined, so the table and its clustered key
        ' are created in one transaction.
        TestoQuery = TestoQuery & "       CREATE TABLE dbo." & NomeOggetto & TestoQueryColonne & TestoQueryConstraint
        TestoQuery = TestoQuery & "     END"
        TestoQuery = TestoQuery & "   ELSE"
        TestoQuery = TestoQuery & "     BEGIN"
        ' An existing table produces only this message, with no structural change.
        TestoQuery = TestoQuery & "       PRINT 'Versione " & VersioneInsert.ToString() & " - Aggiornamento oggetto " & NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
        TestoQuery = TestoQuery & "     END"
        TestoQuery = TestoQuery & " COMMIT"
        Return TestoQuery
    End Function

    Public Overrides Function ScriptCreazioneColonne_3_5_0() As String
        Dim TestoQuery As String
        ' The 3.5.0 column list matches the 3.0.0 one exactly, so a table created by either script
        ' has the same structure.
        TestoQuery = " (" & _
                     " [SIDOrganizzazione] [uniqueidentifier] NOT NULL," & _
                     " [SIDHardware] [uniqueidentifier] NOT NULL," & _
                     " [ProgressivoModifica] [int] NOT NULL," & _
                     " [DataModifica] [datetime] NOT NULL," & _
                     " [SIDOperatoreModifica] [varbinary](85) NOT NULL" & _
                     "	) ON [PRIMARY]"
        Return TestoQuery
    End Function

    Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String
        Dim TestoQuery As String
        ' This is the same three-column key as in 3.0.0.
        TestoQuery = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" & _
                     "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" & _
                     "  (" & _
                     "  [SIDOrganizzazione] ASC," & _
                     "  [SIDHardware] ASC," & _
                     "  [ProgressivoModifica] ASC" & _
                     "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
        Return TestoQuery
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        'lancio la finzione della classe base
        MyBase.ScriptServicePack_3_5_0()
        ' The version object only labels the messages. The DDL comes from the 3.5.0 builders.
        Dim VersioneInsert As New System.Version(3, 5, 0)
        Dim TestoQueryColonne As String
        Dim TestoQueryConstraint As String
        TestoQueryColonne = ScriptCreazioneColonne_3_5_0()
        TestoQueryConstraint = ScriptAggiuntaConstraint_3_5_0()
        Dim TestoQuery As String
        TestoQuery = "  BEGIN TRANSACTION"
        ' The same name-only, case-insensitive existence test applies here as in the 3.0.0 script.
        TestoQuery = TestoQuery & "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & NomeOggetto_inherited.ToUpper & "')"
        TestoQuery = TestoQuery & "     BEGIN"
        TestoQuery = TestoQuery & "       PRINT 'Versione " & VersioneInsert.ToString() & " - Creazione oggetto " & NomeOggetto & "'"
        ' This runs only on a database where the table does not exist yet, for example one that
        ' never ran the 3.0.0 script.
        TestoQuery = TestoQuery & "       CREATE TABLE dbo." & NomeOggetto & TestoQueryColonne & TestoQueryConstraint
        TestoQuery = TestoQuery & "     END"
        TestoQuery = TestoQuery & "   ELSE"
        TestoQuery = TestoQuery & "     BEGIN"
        ' When the 3.0.0 script has already created the table, execution ends here with just the
        ' notice, which matches the identical layouts.
        TestoQuery = TestoQuery & "       PRINT 'Versione " & VersioneInsert.ToString() & " - Aggiornamento oggetto " & NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
        TestoQuery = TestoQuery & "     END"
        TestoQuery = TestoQuery & " COMMIT"
        Return TestoQuery
    End Function


#End Region

End Class
