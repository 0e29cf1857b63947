Public Class StoredProcedure_SPDocumentoHardwareModificaNome
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' The base constructor receives VersioneSchema before this class sets the inherited fields, so
    ''' those fields do not yet hold this object's type, name or creation version while the base
    ''' constructor runs.
    ''' </summary>
    Public Sub New(ByVal VersioneSchema As System.Version)
        MyBase.new(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPDocumentoHardwareModificaNome"
        VersioneDiCreazione_inherited = New System.Version(2, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            ' Two statements are joined by a lone carriage return (vbCr, not vbCrLf). View
            ' definition goes to the public users role, and one execute grant lists three roles,
            ' for example grant execute on [dbo].[SPDocumentoHardwareModificaNome] to [a], [b],
            ' [c], where a, b and c are the FunzioniComuni35 values.
            Dim StringaOut As String = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            StringaOut &= "grant execute on [dbo].[" & NomeOggetto & "] to ["
            StringaOut &= FunzioniComuni35.SupervisoriLanleRix & "], ["
            StringaOut &= FunzioniComuni35.OperatoriLanleRix & "], ["
            StringaOut &= FunzioniComuni35.CallCenterLanleRix & "]"
            Return StringaOut
        End Get
    End Property
#Region "Versione 2.5.9"

    ''' <summary>
    ''' The 2.5.9 and 3.0.0 lists are identical. The parameters must match the CLR method in the
    ''' LanleRixDatabase assembly in number, order and type, or CREATE PROCEDURE fails.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
        Return "   @Ritorno [int] OUTPUT," _
            & "   @SIDOrganizzazione [uniqueidentifier]," _
            & "   @SIDHardware [uniqueidentifier]," _
            & "   @SIDDocumento [uniqueidentifier]," _
            & "   @NomeDocumento [nvarchar](4000)" _
            & " WITH EXECUTE AS OWNER" _
            & " AS" _
            & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function
    Public Overrides Function ScriptServicePack_2_5_9() As String
        ' Every parameter fragment starts with three spaces, so the joined text reads " CREATE
        ' PROCEDURE [dbo].[SPDocumentoHardwareModificaNome]   @Ritorno [int] OUTPUT,
        ' @SIDOrganizzazione ..." and needs no extra separator here.
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" _
            & ScriptCreazioneParametri_2_5_9()
    End Function
#End Region
#Region "Versione 3.0.0"

    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
        Return "   @Ritorno [int] OUTPUT," _
            & "   @SIDOrganizzazione [uniqueidentifier]," _
            & "   @SIDHardware [uniqueidentifier]," _
            & "   @SIDDocumento [uniqueidentifier]," _
            & "   @NomeDocumento [nvarchar](4000)" _
            & " WITH EXECUTE AS OWNER" _
            & " AS" _
            & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function
    Public Overrides Function ScriptServicePack_3_0_0() As String
        ' Calls its own version's parameter function rather than the 2.5.9 one, so a 3.0.0
        ' signature change affects only this script.
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" _
            & ScriptCreazioneParametri_3_0_0()
    End Function
#End Region
#Region "Versione 3.0.2"

    Public Overrides Function ScriptCreazioneParametri_3_0_2() As String
        ' From 3.0.2, @StringaErrore is the second parameter, so the bound CLR method must take it
        ' directly after @Ritorno.
        Return "   @Ritorno [int] OUTPUT," _
            & "   @StringaErrore [nvarchar](4000) OUTPUT," _
            & "   @SIDOrganizzazione [uniqueidentifier]," _
            & "   @SIDHardware [uniqueidentifier]," _
            & "   @SIDDocumento [uniqueidentifier]," _
            & "   @NomeDocumento [nvarchar](4000)" _
            & " WITH EXECUTE AS OWNER" _
            & " AS" _
            & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function
    Public Overrides Function ScriptServicePack_3_0_2() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" _
            & ScriptCreazioneParametri_3_0_2()
    End Function
#End Region
#Region "Versione 3.5.0"

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ' Both outputs stay first and the @SwTestaDirittiEsecuzione bit comes before the three
        ' identifiers and the name, giving seven parameters in all.
        Return "   @Ritorno [int] OUTPUT," _
            & "   @StringaErrore [nvarchar](4000) OUTPUT," _
            & "   @SwTestaDirittiEsecuzione [bit]," _
            & "   @SIDOrganizzazione [uniqueidentifier]," _
            & "   @SIDHardware [uniqueidentifier]," _
            & "   @SIDDocumento [uniqueidentifier]," _
            & "   @NomeDocumento [nvarchar](4000)" _
            & " WITH EXECUTE AS OWNER" _
            & " AS" _
            & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" _
            & ScriptCreazioneParametri_3_5_0()
    End Function
#End Region

End Class
