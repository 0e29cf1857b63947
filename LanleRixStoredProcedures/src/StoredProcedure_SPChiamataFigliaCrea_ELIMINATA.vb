''' <summary>
''' Describes the CLR stored procedure SPChiamataFigliaCrea, which exists only between two schema
''' versions. The constructor records that it is created at 3.0.0 and removed at 3.5.0. The 3.0.0
''' overrides supply its CREATE text, and ScriptGrant gives VIEW DEFINITION to UtentiPublic and
''' EXECUTE to three roles.
''' </summary>
Public Class StoredProcedure_SPChiamataFigliaCrea_ELIMINATA
  Inherits ElementoDatabaseGenerico


  Public Sub New(VersioneSchema As Version)

    MyBase.New(VersioneSchema)

    TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
    NomeOggetto_inherited = "SPChiamataFigliaCrea"
    VersioneDiCreazione_inherited = New Version(3, 0, 0)
    ' Setting a removal version sets this class apart from the other procedure classes here, which
    ' set only a creation version of 3.5.0.
    VersioneDiEliminazione_inherited = New Version(3, 5, 0)

  End Sub


  Public Overrides ReadOnly Property ScriptGrant As String
    Get
      Dim MyScript As String

      MyScript = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
      ' The two grant statements are separated only by vbCr, a bare carriage return, with no line
      ' feed or batch separator between them. The roles are listed as Supervisori, Operatori, then
      ' CallCenter.
      MyScript &= "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "], [" & FunzioniComuni35.OperatoriLanleRix & "], [" & FunzioniComuni35.CallCenterLanleRix & "]"

      Return MyScript
    End Get
  End Property


  Public Overrides Function ScriptCreazioneParametri_3_0_0() As String

    ' Unlike the 3.5.0 signatures, this list has no @SwTestaDirittiEsecuzione and no
    ' @SIDTipoChiamata. @AnnoRiferimento and @NumeroChiamata are declared OUTPUT, so their values
    ' are returned to the caller. Because EXTERNAL NAME binds the procedure to a CLR method, the
    ' order and SQL types here must match that method's signature.
    Return "   @Ritorno [int] OUTPUT," &
           "   @StringaErrore [nvarchar](4000) OUTPUT," &
           "   @SIDOrganizzazione [uniqueidentifier]," &
           "   @AnnoRiferimento [smallint] OUTPUT," &
           "   @NumeroChiamata [int] OUTPUT," &
           "   @AnnoRiferimentoChiamataMadre [smallint]," &
           "   @NumeroChiamataMadre [int]," &
           "   @SIDSospensioneChiamataMadre [uniqueidentifier]," &
           "   @NoteSospensioneChiamataMadre [nvarchar](MAX)," &
           "   @SIDHardware [uniqueidentifier]," &
           "   @NomeContatto [nvarchar](4000)," &
           "   @TelefonoContatto [nvarchar](4000)," &
           "   @EmailContatto [nvarchar](4000)," &
           "   @SIDGuasto [uniqueidentifier]," &
           "   @NoteGuasto [nvarchar](MAX)," &
           "   @SIDFlag1 [uniqueidentifier]," &
           "   @NoteFlag1 [nvarchar](MAX)," &
           "   @SIDFlag2 [uniqueidentifier]," &
           "   @NoteFlag2 [nvarchar](MAX)," &
           "   @SIDFlag3 [uniqueidentifier]," &
           "   @NoteFlag3 [nvarchar](MAX)," &
           "   @SIDContratto [uniqueidentifier]," &
           "   @SIDCopertura [uniqueidentifier]," &
           "   @SIDPriorità [uniqueidentifier]," &
           "   @SIDGruppoSupporto [uniqueidentifier]" &
           " WITH EXECUTE AS OWNER" &
           " AS" &
           " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

  End Function


  Public Overrides Function ScriptServicePack_3_0_0() As String

    ' ScriptServicePack_3_0_0 prepends " CREATE PROCEDURE [dbo].[name]" to the 3.0.0 parameter
    ' text, so the two 3.0.0 members must be changed together.
    Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_0_0()

  End Function


End Class
