''' <summary>
''' Produces the T-SQL that declares SPAccessorioHardwareRimuovi as a CLR stored procedure bound to
''' the LanleRixDatabase assembly, together with its GRANT statements. ScriptServicePack_3_0_0 and
''' ScriptServicePack_3_5_0 each prepend CREATE PROCEDURE to the parameter list of the same version.
''' Those lists match the ones of SPAccessorioHardwareAggiungi parameter for parameter.
''' </summary>
Public Class StoredProcedure_SPAccessorioHardwareRimuovi
    Inherits ElementoDatabaseGenerico

    Public Sub New(VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPAccessorioHardwareRimuovi"
        ' Records 2.5.0 as the creation version, although the earliest script pair overridden here
        ' is the 3.0.0 one.
        VersioneDiCreazione_inherited = New Version(2, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim Tmp As String
            ' FunzioniComuni35.UtentiPublic gets view rights only, and execute rights go only to
            ' FunzioniComuni35.SupervisoriLanleRix. vbCr joins the two statements.
            Tmp = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            Tmp = Tmp & "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]"
            Return Tmp
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
        ' Two OUTPUT parameters return the result code and an error text of at most 4000
        ' characters. Seven uniqueidentifier inputs follow, and the CLR method must accept them in
        ' this order.
        Dim Tmp As String = "   @Ritorno [int] OUTPUT," &
                            "   @StringaErrore [nvarchar](4000) OUTPUT," &
                            "   @SIDOrganizzazione [uniqueidentifier]," &
                            "   @SIDTipoHardware [uniqueidentifier]," &
                            "   @SIDProduttoreHardware [uniqueidentifier]," &
                            "   @SIDModelloHardware [uniqueidentifier]," &
                            "   @SIDTipoHardwareAccessorio [uniqueidentifier]," &
                            "   @SIDProduttoreHardwareAccessorio [uniqueidentifier]," &
                            "   @SIDModelloHardwareAccessorio [uniqueidentifier]" &
                            " WITH EXECUTE AS OWNER" &
                            " AS" &
                            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
        Return Tmp
    End Function

    Public Overrides Function ScriptServicePack_3_0_0() As String
        ' The parameter string starts with spaces, which keeps the procedure name and @Ritorno
        ' apart after concatenation. CREATE fails if the procedure already exists.
        Dim Tmp As String = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_0_0()
        Return Tmp
    End Function
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim Tmp As String = "   @Ritorno [int] OUTPUT," &
                            "   @StringaErrore [nvarchar](4000) OUTPUT," &
                            "   @SwTestaDirittiEsecuzione [bit]," &
                            "   @SIDOrganizzazione [uniqueidentifier]," &
                            "   @SIDTipoHardware [uniqueidentifier]," &
                            "   @SIDProduttoreHardware [uniqueidentifier]," &
                            "   @SIDModelloHardware [uniqueidentifier]," &
                            "   @SIDTipoHardwareAccessorio [uniqueidentifier]," &
                            "   @SIDProduttoreHardwareAccessorio [uniqueidentifier]," &
                            "   @SIDModelloHardwareAccessorio [uniqueidentifier]" &
                            " WITH EXECUTE AS OWNER" &
                            " AS" &
                            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
        Return Tmp
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim Tmp As String = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
        Return Tmp
    End Function
End Class
