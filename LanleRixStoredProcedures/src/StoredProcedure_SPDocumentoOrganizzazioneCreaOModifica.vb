''' <summary>
''' Describes the CLR stored procedure SPDocumentoOrganizzazioneCreaOModifica, whose creation
''' version is 3.5.0 and which overrides only the 3.5.0 scripts. ScriptCreazioneParametri_3_5_0
''' builds the signature and the EXTERNAL NAME binding, and ScriptServicePack_3_5_0 puts CREATE
''' PROCEDURE in front of it. ScriptGrant supplies the matching permissions.
''' </summary>
Public Class StoredProcedure_SPDocumentoOrganizzazioneCreaOModifica
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As System.Version)
        MyBase.new(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPDocumentoOrganizzazioneCreaOModifica"
        VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim StringaOut As String = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            ' Execute goes to the supervisors role alone, not the three roles used by the hardware
            ' procedure, and the text ends with no trailing carriage return.
            StringaOut &= "grant execute on [dbo].[" & NomeOggetto & "] to ["
            StringaOut &= FunzioniComuni35.SupervisoriLanleRix & "]"
            Return StringaOut
        End Get
    End Property

#Region "Versione 3.5.0"

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ' Eight parameters: the two outputs and the @SwTestaDirittiEsecuzione bit, then the
        ' organization and document identifiers, the name, @IsLink, and @ImageDocumento as
        ' varbinary(max). The CLR method's matching argument must therefore accept binary data of
        ' unlimited length.
        Return "   @Ritorno [int] OUTPUT," _
            & "   @StringaErrore [nvarchar](4000) OUTPUT," _
            & "   @SwTestaDirittiEsecuzione [bit]," _
            & "   @SIDOrganizzazione [uniqueidentifier]," _
            & "   @SIDDocumento [uniqueidentifier]," _
            & "   @NomeDocumento [nvarchar](4000)," _
            & "   @IsLink [bit]," _
            & "   @ImageDocumento [varbinary](max)" _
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
