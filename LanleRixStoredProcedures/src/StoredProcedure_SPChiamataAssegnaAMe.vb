''' <summary>
''' Supplies the grant script and the 3.5.0 creation script for a stored procedure implemented by
''' the CLR method named in NomeOggetto. ScriptServicePack_3_5_0 combines a CREATE PROCEDURE header
''' with the list from ScriptCreazioneParametri_3_5_0.
''' </summary>
Public Class StoredProcedure_SPChiamataAssegnaAMe
    Inherits ElementoDatabaseGenerico

    Sub New(ByVal VersioneSchema As Version)
        MyBase.new(VersioneSchema)
        Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        Me.NomeOggetto_inherited = "SPChiamataAssegnaAMe"

        Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            ' Unlike SPChiamataAssegna, execute is granted to UtentiPublic as well as view
            ' definition.
            Dim Testo As String = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            Testo = Testo + "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"

            Return Testo
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ' Nine parameters, with only @Ritorno and @StringaErrore as OUTPUT. No operator or group
        ' parameter is passed, so the CLR method takes exactly these nine in this order.
        ScriptCreazioneParametri_3_5_0 = _
         "   @Ritorno [int] OUTPUT," & _
         "   @StringaErrore [nvarchar](4000) OUTPUT," & _
         "   @SwTestaDirittiEsecuzione [bit]," & _
         "   @SIDOrganizzazione [uniqueidentifier]," & _
         "   @SIDTipoChiamata [uniqueidentifier]," & _
         "   @AnnoRiferimento [smallint]," & _
         "   @NumeroChiamata [int]," & _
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
