''' <summary>
''' Created at 3.0.2, so the first parameter list is the 3.0.2 one.
''' </summary>
Public Class StoredProcedure_SPDocumentoPostazioneElimina
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' Registers a stored procedure named SPDocumentoPostazioneElimina with creation version 3.0.2;
    ''' VersioneSchema goes to the base constructor first.
    ''' </summary>
    Public Sub New(ByVal VersioneSchema As System.Version)
        MyBase.new(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPDocumentoPostazioneElimina"
        VersioneDiCreazione_inherited = New System.Version(3, 0, 2)
    End Sub

    ''' <summary>
    ''' Supervisors and operators get execute; there is no call center or connector grant.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            ' The first role closes with "], [" and the second with "]". The second statement
            ' therefore ends with two bracketed names separated by ", ".
            Dim StringaOut As String = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            StringaOut &= "grant execute on [dbo].[" & NomeOggetto & "] to ["
            StringaOut &= FunzioniComuni35.SupervisoriLanleRix & "], ["
            StringaOut &= FunzioniComuni35.OperatoriLanleRix & "]"
            Return StringaOut
        End Get
    End Property

#Region "Versione 3.0.2"

    Public Overrides Function ScriptCreazioneParametri_3_0_2() As String
        Return "   @Ritorno [int] OUTPUT," _
            & "   @StringaErrore [nvarchar](4000) OUTPUT," _
            & "   @SIDOrganizzazione [uniqueidentifier]," _
            & "   @SIDPostazione [uniqueidentifier]," _
            & "   @SIDDocumento [uniqueidentifier]" _
            & " WITH EXECUTE AS OWNER" _
            & " AS" _
            & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function
    ''' <summary>
    ''' Only the 3.0.2 text follows the header, so the generated procedure carries the
    ''' five-parameter signature the CLR method must match.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_2() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" _
            & ScriptCreazioneParametri_3_0_2()
    End Function
#End Region
#Region "Versione 3.5.0"

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Return "   @Ritorno [int] OUTPUT," _
            & "   @StringaErrore [nvarchar](4000) OUTPUT," _
            & "   @SwTestaDirittiEsecuzione [bit]," _
            & "   @SIDOrganizzazione [uniqueidentifier]," _
            & "   @SIDPostazione [uniqueidentifier]," _
            & "   @SIDDocumento [uniqueidentifier]" _
            & " WITH EXECUTE AS OWNER" _
            & " AS" _
            & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function
    ''' <summary>
    ''' CREATE fails if the procedure already exists in dbo.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" _
            & ScriptCreazioneParametri_3_5_0()
    End Function
#End Region

End Class
