''' <summary>
''' Describes the CLR stored procedure SPCreateATicketOnHardwareObjectsInWorkstationsIOwn, created
''' at schema version 3.5.0. ScriptServicePack_3_5_0 produces its CREATE PROCEDURE statement by
''' prepending the header to the parameter text and CLR binding from ScriptCreazioneParametri_3_5_0.
''' ScriptGrant supplies its grants.
''' </summary>
Public Class StoredProcedure_SPCreateATicketOnHardwareObjectsInWorkstationsIOwn
  Inherits ElementoDatabaseGenerico


  Public Sub New(VersioneSchema As Version)

    MyBase.New(VersioneSchema)

    TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
    NomeOggetto_inherited = "SPCreateATicketOnHardwareObjectsInWorkstationsIOwn"
    VersioneDiCreazione_inherited = New Version(3, 5, 0)

  End Sub


  Public Overrides ReadOnly Property ScriptGrant As String
    Get
      Dim MyScript As String

      MyScript = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
      ' The grantee and statements match the IAssist variant, so both procedures are granted to
      ' the same principal.
      MyScript &= "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"

      Return MyScript
    End Get
  End Property


  Public Overrides Function ScriptCreazioneParametri_3_5_0() As String

    ' The year and number are returned through @O_AnnoRiferimento and @O_NumeroChiamata, which are
    ' OUTPUT, rather than through @AnnoRiferimento and @NumeroChiamata as in the call procedures.
    ' @NoteContattoAlternativo uses nvarchar(max) in lower case, which T-SQL treats the same as
    ' MAX. The three @SIDFlag/@NoteFlag pairs close the list before the xml parameters.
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

    ' NomeOggetto appears twice in the final text, in the [dbo] name and in EXTERNAL NAME, so the
    ' SQL procedure and the CLR method share one name.
    Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()

  End Function


End Class
