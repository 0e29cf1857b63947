''' <summary>
''' Emits the T-SQL that declares SPFlag1HardwareCreaOModifica as a CLR stored procedure, plus the
''' grants on it. There are two signatures, for 3.0.2 and 3.5.0. Each ScriptServicePack_ override
''' wraps the matching parameter list in a CREATE PROCEDURE statement.
''' </summary>
Public Class StoredProcedure_SPFlag1HardwareCreaOModifica
    Inherits ElementoDatabaseGenerico

    Public Sub New(VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPFlag1HardwareCreaOModifica"
        ' 3.0.2 is also the version of the earliest script pair overridden below.
        VersioneDiCreazione_inherited = New Version(3, 0, 2)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim Tmp As String
            ' The grantees come from FunzioniComuni35, and vbCr is the only separator between the
            ' two statements.
            Tmp = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            Tmp = Tmp & "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]"
            Return Tmp
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_0_2() As String
        ' After the two OUTPUT parameters come two uniqueidentifier inputs and an nvarchar(4000)
        ' description. The CLR method must match this order and these types.
        Dim Tmp As String = "   @Ritorno [int] OUTPUT," &
                            "   @StringaErrore [nvarchar](4000) OUTPUT," &
                            "   @SIDOrganizzazione [uniqueidentifier]," &
                            "   @SIDFlag1Hardware [uniqueidentifier]," &
                            "   @DescrizioneFlag1Hardware [nvarchar](4000)" &
                            " WITH EXECUTE AS OWNER" &
                            " AS" &
                            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
        Return Tmp
    End Function

    Public Overrides Function ScriptServicePack_3_0_2() As String
        Dim Tmp As String = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_0_2()
        Return Tmp
    End Function
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ' Writes bit without brackets, which T-SQL accepts the same as [bit]. It also appends
        ' @SwDisabled [bit], so the list grows from five parameters to seven.
        Dim Tmp As String = "   @Ritorno [int] OUTPUT," &
                            "   @StringaErrore [nvarchar](4000) OUTPUT," &
                            "   @SwTestaDirittiEsecuzione bit," &
                            "   @SIDOrganizzazione [uniqueidentifier]," &
                            "   @SIDFlag1Hardware [uniqueidentifier]," &
                            "   @DescrizioneFlag1Hardware [nvarchar](4000)," &
                            "   @SwDisabled [bit]" &
                            " WITH EXECUTE AS OWNER" &
                            " AS" &
                            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
        Return Tmp
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        ' The script is CREATE only, so any existing SPFlag1HardwareCreaOModifica must be gone
        ' before it runs.
        Dim Tmp As String = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
        Return Tmp
    End Function
End Class
