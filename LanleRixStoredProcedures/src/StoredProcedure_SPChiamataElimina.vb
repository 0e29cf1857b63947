''' <summary>
''' Describes the SQL Server CLR stored procedure SPChiamataElimina so the schema tooling can create
''' it and grant rights on it. The constructor tags the object's type, name and creating schema
''' version. ScriptServicePack_3_5_0 builds the CREATE statement from the parameter text of
''' ScriptCreazioneParametri_3_5_0, and ScriptGrant supplies the permission script.
''' </summary>
Public Class StoredProcedure_SPChiamataElimina
  Inherits ElementoDatabaseGenerico


  Public Sub New(VersioneSchema As Version)

    MyBase.New(VersioneSchema)

    TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
    NomeOggetto_inherited = "SPChiamataElimina"
    VersioneDiCreazione_inherited = New Version(3, 5, 0)

  End Sub


  Public Overrides ReadOnly Property ScriptGrant As String
    Get
      Dim MyScript As String

      ' Only VIEW DEFINITION is granted here, and no EXECUTE statement follows; the returned
      ' script still ends with the vbCr carriage return.
      MyScript = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr

      Return MyScript
    End Get
  End Property


  Public Overrides Function ScriptCreazioneParametri_3_5_0() As String

    Return "   @Ritorno [int] OUTPUT," &
           "   @StringaErrore [nvarchar](4000) OUTPUT," &
           "   @SwTestaDirittiEsecuzione [bit]," &
           "   @SIDOrganizzazione [uniqueidentifier]," &
           "   @SIDTipoChiamata [uniqueidentifier]," &
           "   @AnnoRiferimento [smallint]," &
           "   @NumeroChiamata [int]," &
           "   @SwNonInviareMessaggi [bit]" &
           " WITH EXECUTE AS OWNER" &
           " AS" &
           " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

  End Function


  Public Overrides Function ScriptServicePack_3_5_0() As String

    ' With NomeOggetto as SPChiamataElimina, the result starts " CREATE PROCEDURE
    ' [dbo].[SPChiamataElimina]   @Ritorno [int] OUTPUT,". The three leading spaces of the first
    ' fragment keep the name and the first parameter apart.
    Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()

  End Function


End Class
