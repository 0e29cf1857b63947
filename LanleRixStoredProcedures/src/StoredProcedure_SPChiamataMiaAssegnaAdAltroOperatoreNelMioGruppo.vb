''' <summary>
''' Produces the grant script and the 3.5.0 creation script for a stored procedure bound through
''' EXTERNAL NAME to the CLR method named in NomeOggetto. ScriptServicePack_3_5_0 builds the header
''' and appends the list from ScriptCreazioneParametri_3_5_0.
''' </summary>
Public Class StoredProcedure_SPChiamataMiaAssegnaAdAltroOperatoreNelMioGruppo 
    Inherits ElementoDatabaseGenerico

    Sub New(ByVal VersioneSchema As Version)
        MyBase.new(VersioneSchema)
        Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        Me.NomeOggetto_inherited = "SPChiamataMiaAssegnaAdAltroOperatoreNelMioGruppo"

        Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim Testo As String = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            ' Execute goes to OperatoriLanleRix, while view definition stays with UtentiPublic.
            ' The two statements are separated by vbCr.
            Testo = Testo + "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.OperatoriLanleRix & "]"

            Return Testo
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ' Same ten parameters as SPChiamataAssegnaNelMioGruppo: @SIDOperatoreAssegnato is
        ' varbinary(85), and only @Ritorno and @StringaErrore are OUTPUT. Order and types must
        ' match the CLR method's signature.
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
