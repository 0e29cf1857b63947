Public Class StoredProcedure_SPDocumentoPostazioneModificaNome
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' VersioneSchema goes to the base constructor before the inherited type, name and creation
    ''' version are set.
    ''' </summary>
    Public Sub New(ByVal VersioneSchema As System.Version)
        MyBase.new(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPDocumentoPostazioneModificaNome"
        VersioneDiCreazione_inherited = New System.Version(3, 0, 2)
    End Sub

    ''' <summary>
    ''' Execute goes to supervisors and operators; call center and connectors get no execute
    ''' grant.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            ' The two statements are separated by vbCr alone; the execute grant that follows lists
            ' two bracketed roles joined by ", ".
            Dim StringaOut As String = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            StringaOut &= "grant execute on [dbo].[" & NomeOggetto & "] to ["
            StringaOut &= FunzioniComuni35.SupervisoriLanleRix & "], ["
            StringaOut &= FunzioniComuni35.OperatoriLanleRix & "]"

            Return StringaOut
        End Get
    End Property

#Region "Versione 3.0.2"

    ''' <summary>
    ''' The status outputs come first, then the organization, workstation and document
    ''' identifiers, then the new name.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_0_2() As String
        Return "   @Ritorno [int] OUTPUT," _
            & "   @StringaErrore [nvarchar](4000) OUTPUT," _
            & "   @SIDOrganizzazione [uniqueidentifier]," _
            & "   @SIDPostazione [uniqueidentifier]," _
            & "   @SIDDocumento [uniqueidentifier]," _
            & "   @NomeDocumento [nvarchar](4000)" _
            & " WITH EXECUTE AS OWNER" _
            & " AS" _
            & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function
    ''' <summary>
    ''' Plain CREATE using only the 3.0.2 text, so the procedure it creates takes six parameters.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_2() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" _
            & ScriptCreazioneParametri_3_0_2()
    End Function
#End Region
#Region "Versione 3.5.0"

    ''' <summary>
    ''' Eight parameters, against six at 3.0.2. Adding the flag third moves every identifier and the
    ''' name one place later, so the CLR method must take the flag in the same slot.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Return "   @Ritorno [int] OUTPUT," _
            & "   @StringaErrore [nvarchar](4000) OUTPUT," _
            & "   @SwTestaDirittiEsecuzione [bit]," _
            & "   @SIDOrganizzazione [uniqueidentifier]," _
            & "   @SIDPostazione [uniqueidentifier]," _
            & "   @SIDDocumento [uniqueidentifier]," _
            & "   @NomeDocumento [nvarchar](4000)" _
            & " WITH EXECUTE AS OWNER" _
            & " AS" _
            & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function
    ''' <summary>
    ''' The leading spaces before CREATE and in the parameter text keep the joined script valid.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" _
            & ScriptCreazioneParametri_3_5_0()
    End Function
#End Region

End Class
