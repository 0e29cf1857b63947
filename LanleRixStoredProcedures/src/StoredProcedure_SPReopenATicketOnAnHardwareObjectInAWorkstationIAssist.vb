''' <summary>
''' Describes the CLR stored procedure SPReopenATicketOnAnHardwareObjectInAWorkstationIAssist,
''' created at schema version 3.5.0. ScriptServicePack_3_5_0 builds its CREATE PROCEDURE text from
''' the signature in ScriptCreazioneParametri_3_5_0, and ScriptGrant gives UtentiPublic view and
''' execute rights.
''' </summary>
Public Class StoredProcedure_SPReopenATicketOnAnHardwareObjectInAWorkstationIAssist
  Inherits ElementoDatabaseGenerico


  Public Sub New(VersioneSchema As Version)

    MyBase.New(VersioneSchema)

    TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
    NomeOggetto_inherited = "SPReopenATicketOnAnHardwareObjectInAWorkstationIAssist"
    VersioneDiCreazione_inherited = New Version(3, 5, 0)

  End Sub


  Public Overrides ReadOnly Property ScriptGrant As String
    Get
      Dim MyScript As String

      MyScript = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
      ' EXECUTE goes to UtentiPublic, the same principal that gets VIEW DEFINITION in the line
      ' above.
      MyScript &= "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"

      Return MyScript
    End Get
  End Property


  Public Overrides Function ScriptCreazioneParametri_3_5_0() As String

    ' @AnnoRiferimento and @NumeroChiamata are inputs here, identifying an existing call, and only
    ' @Ritorno and @StringaErrore are OUTPUT. The list has nine parameters with no dates, ending
    ' with @TestoWorkinfo and @SwPublic. Its order must match the CLR method bound by EXTERNAL
    ' NAME.
    Return "   @Ritorno [int] OUTPUT," &
           "   @StringaErrore [nvarchar](4000) OUTPUT," &
           "   @SwTestaDirittiEsecuzione [bit]," &
           "   @SIDOrganizzazione [uniqueidentifier]," &
           "   @SIDTipoChiamata [uniqueidentifier]," &
           "   @AnnoRiferimento [smallint]," &
           "   @NumeroChiamata [int]," &
           "   @TestoWorkinfo [nvarchar](max)," &
           "   @SwPublic [bit]" &
           " WITH EXECUTE AS OWNER" &
           " AS" &
           " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

  End Function


  Public Overrides Function ScriptServicePack_3_5_0() As String

    Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()

  End Function


End Class
