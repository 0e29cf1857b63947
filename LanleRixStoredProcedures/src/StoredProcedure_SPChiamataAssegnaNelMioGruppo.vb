''' <summary>
''' Generates the permission script and the 3.5.0 creation script for a CLR-backed stored procedure.
''' The constructor fixes its name and creation version, and ScriptServicePack_3_5_0 joins the
''' CREATE PROCEDURE header to the text from ScriptCreazioneParametri_3_5_0.
''' </summary>
Public Class StoredProcedure_SPChiamataAssegnaNelMioGruppo
    Inherits ElementoDatabaseGenerico

    Sub New(ByVal VersioneSchema As Version)
        MyBase.new(VersioneSchema)
        Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        Me.NomeOggetto_inherited = "SPChiamataAssegnaNelMioGruppo"

        Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim Testo As String = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            ' A single GRANT lists two principals separated by a comma, so both
            ' SupervisoriLanleRix and TeamLeadersLanleRix get execute.
            Testo = Testo + "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "], [" & FunzioniComuni35.TeamLeadersLanleRix & "]"

            Return Testo
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ' Ten parameters. @SIDOperatoreAssegnato is varbinary(85), a binary value of up to 85
        ' bytes as in the 3.5.0 list of SPChiamataAssegna, so its CLR counterpart must accept
        ' binary data.
        ScriptCreazioneParametri_3_5_0 = _
         "   @Ritorno [int] OUTPUT," & _
         "   @StringaErrore [nvarchar](4000) OUTPUT," & _
         "   @SwTestaDirittiEsecuzione [bit]," & _
         "   @SIDOrganizzazione [uniqueidentifier]," & _
         "   @SIDTipoChiamata [uniqueidentifier]," & _
         "   @AnnoRiferimento [smallint]," & _
         "   @NumeroChiamata [int]," & _
         "   @SIDOperatoreAssegnato [varbinary](85)," & _
         "   @TestoWorkinfo [nvarchar](MAX)," & _
         "   @SwPublic [bit]" & _
         " WITH EXECUTE AS OWNER" & _
         " AS" & _
         " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function
End Class
