''' <summary>
''' Describes the CLR stored procedure SPReopenATicketOnAnHardwareObjectInAWorkstationIOwn, created
''' at schema version 3.5.0. The constructor tags the object, ScriptCreazioneParametri_3_5_0 holds
''' the signature and CLR binding, and ScriptServicePack_3_5_0 prepends the CREATE header.
''' ScriptGrant grants UtentiPublic both rights.
''' </summary>
Public Class StoredProcedure_SPReopenATicketOnAnHardwareObjectInAWorkstationIOwn
  Inherits ElementoDatabaseGenerico


  Public Sub New(VersioneSchema As Version)

    MyBase.New(VersioneSchema)

    TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
    NomeOggetto_inherited = "SPReopenATicketOnAnHardwareObjectInAWorkstationIOwn"
    VersioneDiCreazione_inherited = New Version(3, 5, 0)

  End Sub


  Public Overrides ReadOnly Property ScriptGrant As String
    Get
      Dim MyScript As String

      MyScript = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
      ' The grants match the IAssist reopen procedure exactly, apart from the object name.
      MyScript &= "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"

      Return MyScript
    End Get
  End Property


  Public Overrides Function ScriptCreazioneParametri_3_5_0() As String

    ' The signature matches the IAssist reopen procedure, so both bind to CLR methods with the
    ' same parameter shape. WITH EXECUTE AS OWNER runs the body under the owner's security context
    ' rather than the caller's.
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

    ' Example: " CREATE PROCEDURE [dbo].[SPReopenATicketOnAnHardwareObjectInAWorkstationIOwn]
    ' @Ritorno [int] OUTPUT, ..." followed by the EXTERNAL NAME binding.
    Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()

  End Function


End Class
