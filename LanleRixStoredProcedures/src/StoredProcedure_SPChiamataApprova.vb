''' <summary>
''' Builds the permission script and the 3.5.0 CREATE PROCEDURE script for a SQL Server procedure
''' bound to the CLR method of the same name. ScriptServicePack_3_5_0 puts the header in front of
''' the parameter text from ScriptCreazioneParametri_3_5_0.
''' </summary>
Public Class StoredProcedure_SPChiamataApprova
    Inherits ElementoDatabaseGenerico

    Sub New(ByVal VersioneSchema As Version)
        MyBase.new(VersioneSchema)
        Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        Me.NomeOggetto_inherited = "SPChiamataApprova"

        Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            ' View definition goes to UtentiPublic and execute only to SupervisoriLanleRix. vbCr
            ' keeps the two GRANTs on separate lines.
            Dim Testo As String = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            Testo = Testo + "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]"

            Return Testo
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ScriptCreazioneParametri_3_5_0 = _
         "   @Ritorno [int] OUTPUT," & _
         "   @StringaErrore [nvarchar](4000) OUTPUT," & _
         "   @SwTestaDirittiEsecuzione [bit]," & _
         "   @SIDOrganizzazione [uniqueidentifier]," & _
         "   @SIDTipoChiamata [uniqueidentifier]," & _
         "   @AnnoRiferimento [smallint]," & _
         "   @NumeroChiamata [int]," & _
         "   @TestoWorkInfo [nvarchar](MAX)," & _
         "   @SwPublic [bit]" & _
         " WITH EXECUTE AS OWNER" & _
         " AS" & _
         " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function
End Class
