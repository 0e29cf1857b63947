''' <summary>
''' Describes the CLR stored procedure SPChiamataMiaLavora, created at schema version 3.5.0.
''' ScriptServicePack_3_5_0 combines its CREATE header with the parameter list and CLR binding.
''' ScriptGrant gives UtentiPublic both VIEW DEFINITION and EXECUTE.
''' </summary>
Public Class StoredProcedure_SPChiamataMiaLavora
  Inherits ElementoDatabaseGenerico


  Public Sub New(VersioneSchema As Version)

    MyBase.New(VersioneSchema)

    TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
    NomeOggetto_inherited = "SPChiamataMiaLavora"
    VersioneDiCreazione_inherited = New Version(3, 5, 0)

  End Sub


  Public Overrides ReadOnly Property ScriptGrant As String
    Get
      Dim MyScript As String

      MyScript = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
      ' Unlike SPChiamataLavora, which has the same parameters, EXECUTE is granted to UtentiPublic
      ' rather than the three role principals.
      MyScript &= "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"

      Return MyScript
    End Get
  End Property


  Public Overrides Function ScriptCreazioneParametri_3_5_0() As String

    ' @SwAvviaLavorazione is a bit flag passed in, and no parameters besides @Ritorno and
    ' @StringaErrore are OUTPUT. WITH EXECUTE AS OWNER makes the CLR code run with the owner's
    ' permissions instead of the caller's.
    Return "   @Ritorno [int] OUTPUT," &
           "   @StringaErrore [nvarchar](4000) OUTPUT," &
           "   @SwTestaDirittiEsecuzione [bit]," &
           "   @SIDOrganizzazione [uniqueidentifier]," &
           "   @SIDTipoChiamata [uniqueidentifier]," &
           "   @AnnoRiferimento [smallint]," &
           "   @NumeroChiamata [int]," &
           "   @SwAvviaLavorazione [bit]," &
           "   @TestoWorkinfo [nvarchar](MAX)," &
           "   @SwPublic [bit]" &
           " WITH EXECUTE AS OWNER" &
           " AS" &
           " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

  End Function


  Public Overrides Function ScriptServicePack_3_5_0() As String

    Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()

  End Function


End Class
