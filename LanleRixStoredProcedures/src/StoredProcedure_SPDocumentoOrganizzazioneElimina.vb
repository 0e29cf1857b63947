''' <summary>
''' Describes the CLR stored procedure SPDocumentoOrganizzazioneElimina, whose creation version is
''' 3.5.0 and which overrides only the 3.5.0 scripts. The parameter function builds the signature
''' and the EXTERNAL NAME binding, and the service-pack function puts CREATE PROCEDURE in front of
''' it. ScriptGrant gives view definition to the public users role and execute to the supervisors
''' role.
''' </summary>
Public Class StoredProcedure_SPDocumentoOrganizzazioneElimina
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As System.Version)
        MyBase.new(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPDocumentoOrganizzazioneElimina"
        VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim StringaOut As String = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            ' Only the supervisors role receives execute, and the statement ends without a
            ' trailing carriage return.
            StringaOut &= "grant execute on [dbo].[" & NomeOggetto & "] to ["
            StringaOut &= FunzioniComuni35.SupervisoriLanleRix & "]"
            Return StringaOut
        End Get
    End Property

#Region "Versione 3.5.0"

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ' Five parameters: the two outputs, the bit flag and two uniqueidentifier values. There is
        ' no name or content argument, unlike the create-or-modify procedure.
        Return "   @Ritorno [int] OUTPUT," _
            & "   @StringaErrore [nvarchar](4000) OUTPUT," _
            & "   @SwTestaDirittiEsecuzione [bit]," _
            & "   @SIDOrganizzazione [uniqueidentifier]," _
            & "   @SIDDocumento [uniqueidentifier]" _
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
