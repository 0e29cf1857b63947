''' <summary>
''' Describes the CLR stored procedure SPCreateATicketOnHardwareObjectsInWorkstationsIAssist,
''' created at schema version 3.5.0. The constructor tags the object. ScriptCreazioneParametri_3_5_0
''' supplies the signature, EXECUTE AS OWNER and CLR binding, and ScriptServicePack_3_5_0 wraps it
''' in CREATE PROCEDURE [dbo]. ScriptGrant grants VIEW DEFINITION and EXECUTE to UtentiPublic.
''' </summary>
Public Class StoredProcedure_SPCreateATicketOnHardwareObjectsInWorkstationsIAssist
  Inherits ElementoDatabaseGenerico


  Public Sub New(VersioneSchema As Version)

    MyBase.New(VersioneSchema)

    TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
    NomeOggetto_inherited = "SPCreateATicketOnHardwareObjectsInWorkstationsIAssist"
    VersioneDiCreazione_inherited = New Version(3, 5, 0)

  End Sub


  Public Overrides ReadOnly Property ScriptGrant As String
    Get
      Dim MyScript As String

      MyScript = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
      ' The EXECUTE statement has no trailing separator, so the returned script ends right after
      ' the closing bracket of the grantee.
      MyScript &= "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"

      Return MyScript
    End Get
  End Property


  Public Overrides Function ScriptCreazioneParametri_3_5_0() As String

    ' This parameter text is the same as in the other two CreateATicket procedures. SQL Server
    ' binds it by signature to the CLR method named after EXTERNAL NAME, so a change here needs a
    ' matching change in that method. @XMLCondivisioni and @XMLDocumenti are xml, so malformed XML
    ' is rejected when the procedure is called. @DataScadenzaAttività is datetime.
    Return "   @Ritorno [int] OUTPUT," &
           "   @StringaErrore [nvarchar](4000) OUTPUT," &
           "   @SwTestaDirittiEsecuzione [bit]," &
           "   @SIDOrganizzazione [uniqueidentifier]," &
           "   @SIDTipoChiamata [uniqueidentifier]," &
           "   @O_AnnoRiferimento [smallint] OUTPUT," &
           "   @O_NumeroChiamata [int] OUTPUT," &
           "   @TipoOggetto [tinyint]," &
           "   @SIDOggetto [uniqueidentifier]," &
           "   @SIDPostazioneContatto [uniqueidentifier]," &
           "   @NomeContattoAlternativo [nvarchar](4000)," &
           "   @TelefonoContattoAlternativo [nvarchar](4000)," &
           "   @EmailContattoAlternativo [nvarchar](4000)," &
           "   @IndirizzoContattoAlternativo [nvarchar](4000)," &
           "   @NoteContattoAlternativo [nvarchar](max)," &
           "   @SIDTipoProblema1 [uniqueidentifier]," &
           "   @SIDTipoProblema2 [uniqueidentifier]," &
           "   @SIDTipoProblema3 [uniqueidentifier]," &
           "   @TitoloProblema [nchar](255)," &
           "   @NoteProblema [nvarchar](MAX)," &
           "   @SIDFornitoreSupporto [uniqueidentifier]," &
           "   @SIDContratto [uniqueidentifier]," &
           "   @SIDCopertura [uniqueidentifier]," &
           "   @SIDPriorità [uniqueidentifier]," &
           "   @CodiceChiamataEsterna [nchar](40)," &
           "   @DataScadenzaAttività [datetime]," &
           "   @SIDTipoGruppoSupporto1 [uniqueidentifier]," &
           "   @SIDTipoGruppoSupporto2 [uniqueidentifier]," &
           "   @SIDGruppoSupporto [uniqueidentifier]," &
           "   @SIDFlag1 [uniqueidentifier]," &
           "   @NoteFlag1 [nvarchar](MAX)," &
           "   @SIDFlag2 [uniqueidentifier]," &
           "   @NoteFlag2 [nvarchar](MAX)," &
           "   @SIDFlag3 [uniqueidentifier]," &
           "   @NoteFlag3 [nvarchar](MAX)," &
           "   @XMLCondivisioni [xml]," &
           "   @XMLDocumenti [xml]" &
           " WITH EXECUTE AS OWNER" &
           " AS" &
           " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

  End Function


  Public Overrides Function ScriptServicePack_3_5_0() As String

    ' The concatenation adds no separator because the parameter text already starts with three
    ' spaces. For example, "...[SPCreateATicketOnHardwareObjectsInWorkstationsIAssist]   @Ritorno
    ' [int] OUTPUT,".
    Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()

  End Function


End Class
