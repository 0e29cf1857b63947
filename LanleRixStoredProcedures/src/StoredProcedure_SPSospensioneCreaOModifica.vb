Public Class StoredProcedure_SPSospensioneCreaOModifica
    Inherits ElementoDatabaseGenerico

#Region "Costruttore"
    ''' <summary>costruttore
    ''' </summary>
    ''' <param name="VersioneSchema">la versione reale dello schema rilevata sul database</param>
    Public Sub New(VersioneSchema As Version)
        MyBase.New(VersioneSchema)

        Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE

        'imposto il nome dell'oggetto
        NomeOggetto_inherited = "SPSospensioneCreaOModifica"


        'imposto le versioni
        VersioneDiCreazione_inherited = New Version(2, 5, 0)
    End Sub
#End Region

#Region "Oggetti"

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim strSql As String
            ' View definition goes to UtentiPublic, but execute goes only to SupervisoriLanleRix.
            ' A bare vbCr separates the two GRANT statements in one string.
            strSql = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            ' With name N the output is "grant view definition on [dbo].[N] to [UtentiPublic]",
            ' then a vbCr, then "grant execute on [dbo].[N] to [SupervisoriLanleRix]".
            strSql = strSql & "grant execute on [dbo].[" & NomeOggetto & "] to [" & SupervisoriLanleRix & "]"

            Return strSql

        End Get
    End Property

    ''' <summary>
    ''' Parameters for 2.5.9. Their order and types must match the method of the same name in
    ''' LanleRix.Database.StoredProcedures of assembly LanleRixDatabase.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
        ' Four parameters, with only @Ritorno as OUTPUT. There is no @StringaErrore yet, so this
        ' version returns no error text through a parameter.
        Dim strSql As String

        strSql = "   @Ritorno [int] OUTPUT," &
                 "   @SIDOrganizzazione [uniqueidentifier]," &
                 "   @SIDSospensione [uniqueidentifier]," &
                 "   @DescrizioneSospensione [nvarchar](4000)" &
                 " WITH EXECUTE AS OWNER" &
                 " AS" &
                 " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

        Return strSql
    End Function

    Public Overrides Function ScriptServicePack_2_5_9() As String
        Dim strSql As String

        ' Example: " CREATE PROCEDURE [dbo].[SPSospensioneCreaOModifica]   @Ritorno [int] OUTPUT,
        ' @SIDOrganizzazione [uniqueidentifier], ...", then WITH EXECUTE AS OWNER and the EXTERNAL
        ' NAME clause.
        strSql = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_2_5_9()

        Return strSql
    End Function

    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
        Dim strSql As String

        ' This is the same text as ScriptCreazioneParametri_2_5_9, character for character, but it
        ' is written out separately, so a change to one does not reach the other.
        strSql = "   @Ritorno [int] OUTPUT," &
                 "   @SIDOrganizzazione [uniqueidentifier]," &
                 "   @SIDSospensione [uniqueidentifier]," &
                 "   @DescrizioneSospensione [nvarchar](4000)" &
                 " WITH EXECUTE AS OWNER" &
                 " AS" &
                 " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

        Return strSql
    End Function

    Public Overrides Function ScriptServicePack_3_0_0() As String
        Dim strSql As String

        ' This uses the 3.0.0 parameter text, not the 2.5.9 one, even though both currently
        ' produce the same statement.
        strSql = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_0_0()

        Return strSql
    End Function

    Public Overrides Function ScriptCreazioneParametri_3_0_3() As String
        Dim strSql As String

        ' Compared with 3.0.0, @StringaErrore is inserted as the second parameter, also OUTPUT.
        ' Every later parameter moves down one position, giving five parameters.
        strSql = "   @Ritorno [int] OUTPUT," &
                 "   @StringaErrore [nvarchar](4000) OUTPUT," &
                 "   @SIDOrganizzazione [uniqueidentifier]," &
                 "   @SIDSospensione [uniqueidentifier]," &
                 "   @DescrizioneSospensione [nvarchar](4000)" &
                 " WITH EXECUTE AS OWNER" &
                 " AS" &
                 " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

        Return strSql
    End Function

    Public Overrides Function ScriptServicePack_3_0_3() As String
        Dim strSql As String

        ' This builds the 3.0.3 statement, with @StringaErrore in second place.
        strSql = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_0_3()

        Return strSql
    End Function

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim strSql As String

        ' Compared with 3.0.3, @SwTestaDirittiEsecuzione goes in third place and @SwDisabled is
        ' appended last, giving seven parameters. @DescrizioneSospensione therefore now needs a
        ' trailing comma.
        strSql = "   @Ritorno [int] OUTPUT," &
                 "   @StringaErrore [nvarchar](4000) OUTPUT," &
                 "   @SwTestaDirittiEsecuzione [bit]," &
                 "   @SIDOrganizzazione [uniqueidentifier]," &
                 "   @SIDSospensione [uniqueidentifier]," &
                 "   @DescrizioneSospensione [nvarchar](4000)," &
                 "   @SwDisabled [bit]" &
                 " WITH EXECUTE AS OWNER" &
                 " AS" &
                 " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

        Return strSql
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim strSql As String

        ' This is the only creation text here that carries @SwTestaDirittiEsecuzione and
        ' @SwDisabled.
        strSql = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()

        Return strSql
    End Function


#End Region

End Class
