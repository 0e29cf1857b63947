''' <summary>
''' Describes the CLR stored procedure SPChiamataMiaInserisciMinutiLavorati, created at schema
''' version 3.5.0. It produces its CREATE PROCEDURE text, bound to a CLR method of the same name,
''' and its grants. ScriptServicePack_3_5_0 depends on ScriptCreazioneParametri_3_5_0 for everything
''' after the procedure name.
''' </summary>
Public Class StoredProcedure_SPChiamataMiaInserisciMinutiLavorati
  Inherits ElementoDatabaseGenerico


  Public Sub New(VersioneSchema As Version)

    MyBase.New(VersioneSchema)

    TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
    NomeOggetto_inherited = "SPChiamataMiaInserisciMinutiLavorati"
    VersioneDiCreazione_inherited = New Version(3, 5, 0)

  End Sub


  Public Overrides ReadOnly Property ScriptGrant As String
    Get
      Dim MyScript As String

      MyScript = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
      ' The principal named by UtentiPublic receives both VIEW DEFINITION and EXECUTE, so both
      ' statements name the same grantee.
      MyScript &= "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"

      Return MyScript
    End Get
  End Property


  Public Overrides Function ScriptCreazioneParametri_3_5_0() As String

    ' The last fragment, "@SwPublic [bit]", has no trailing comma because " WITH EXECUTE AS OWNER"
    ' follows it directly. Adding a parameter after it means adding that comma. The order must
    ' still match the CLR method named in EXTERNAL NAME.
    Return "   @Ritorno [int] OUTPUT," &
           "   @StringaErrore [nvarchar](4000) OUTPUT," &
           "   @SwTestaDirittiEsecuzione [bit]," &
           "   @SIDOrganizzazione [uniqueidentifier]," &
           "   @SIDTipoChiamata [uniqueidentifier]," &
           "   @AnnoRiferimento [smallint]," &
           "   @NumeroChiamata [int]," &
           "   @DataInizioLavorazione [datetime]," &
           "   @DataFineLavorazione [datetime]," &
           "   @TestoWorkinfo [nvarchar](MAX)," &
           "   @SwPublic [bit]" &
           " WITH EXECUTE AS OWNER" &
           " AS" &
           " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

  End Function


  Public Overrides Function ScriptServicePack_3_5_0() As String

    ' The result reads " CREATE PROCEDURE [dbo].[SPChiamataMiaInserisciMinutiLavorati]   @Ritorno
    ' [int] OUTPUT, ..." and ends with the EXTERNAL NAME clause.
    Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()

  End Function


End Class
