''' <summary>
''' Produces the CREATE and grant scripts for SPChiamataMiaDisapprovaEChiudi, which UtentiPublic can
''' execute. The CREATE text is the dbo header from ScriptServicePack_3_5_0 plus the clause of
''' ScriptCreazioneParametri_3_5_0, which names the CLR method with the same NomeOggetto.
''' </summary>
Public Class StoredProcedure_SPChiamataMiaDisapprovaEChiudi
  Inherits ElementoDatabaseGenerico

#Region " Costruttore "

  Public Sub New(VersioneSchema As Version)

    MyBase.New(VersioneSchema)

    TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
    NomeOggetto_inherited = "SPChiamataMiaDisapprovaEChiudi"
    VersioneDiCreazione_inherited = New Version(3, 5, 0)
  End Sub

#End Region

#Region " Grant di sicurezza "
  Public Overrides ReadOnly Property ScriptGrant() As String
    Get
      ' The grants form one string with a carriage return between them.
      Dim Script As String = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
      ' Execute goes to UtentiPublic. SPChiamataDisapprovaEChiudi has the same parameters but
      ' grants execute to SupervisoriLanleRix only.
      Script &= "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"
      Return Script
    End Get
  End Property
#End Region

  Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
    ' There are eleven parameters. After the ticket key fields come three uniqueidentifier
    ' solution-type ids and @NoteSoluzione as nvarchar(MAX), and the CLR method must accept them
    ' in this order and with these types.
    Return "   @Ritorno [int] OUTPUT," &
     "   @StringaErrore [nvarchar](4000) OUTPUT," &
     "   @SwTestaDirittiEsecuzione [bit]," &
    "   @SIDOrganizzazione [uniqueidentifier]," &
    "   @SIDTipoChiamata [uniqueidentifier]," &
    "   @AnnoRiferimento [smallint]," &
    "   @NumeroChiamata [int]," &
    "   @SIDTipoSoluzione1 [uniqueidentifier]," &
    "   @SIDTipoSoluzione2 [uniqueidentifier]," &
    "   @SIDTipoSoluzione3 [uniqueidentifier]," &
     "   @NoteSoluzione [nvarchar](MAX)" &
      " WITH EXECUTE AS OWNER" &
      " AS" &
    " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

  End Function

  Public Overrides Function ScriptServicePack_3_5_0() As String
    ' This returns script text only and executes nothing here.
    Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()

  End Function


End Class
