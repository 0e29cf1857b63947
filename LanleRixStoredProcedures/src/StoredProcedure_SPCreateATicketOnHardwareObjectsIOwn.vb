''' <summary>
''' Describes the CLR stored procedure SPCreateATicketOnHardwareObjectsIOwn, created at schema
''' version 3.5.0. It produces the full CREATE PROCEDURE text and the grant script for it. The
''' constructor records type, name and version, ScriptCreazioneParametri_3_5_0 holds the long
''' signature and CLR binding, and ScriptServicePack_3_5_0 puts the CREATE header in front of it.
''' </summary>
Public Class StoredProcedure_SPCreateATicketOnHardwareObjectsIOwn
  Inherits ElementoDatabaseGenerico


  Public Sub New(VersioneSchema As Version)

    MyBase.New(VersioneSchema)

    TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
    NomeOggetto_inherited = "SPCreateATicketOnHardwareObjectsIOwn"
    VersioneDiCreazione_inherited = New Version(3, 5, 0)

  End Sub


  Public Overrides ReadOnly Property ScriptGrant As String
    Get
      Dim MyScript As String

      MyScript = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
      ' Both grants name UtentiPublic, and the first ends with vbCr so the two statements stay
      ' apart in the returned string.
      MyScript &= "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"

      Return MyScript
    End Get
  End Property


  Public Overrides Function ScriptCreazioneParametri_3_5_0() As String

    ' Four parameters are OUTPUT: @Ritorno, @StringaErrore, @O_AnnoRiferimento and
    ' @O_NumeroChiamata, so the new year and number come back to the caller. The SQL parameter
    ' @TipoOggetto (tinyint) is separate from the VB TipoOggetto value set in the constructor.
    ' @TitoloProblema nchar(255) and @CodiceChiamataEsterna nchar(40) are fixed length, so SQL
    ' Server pads shorter values with spaces.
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

    ' Example: the result begins " CREATE PROCEDURE [dbo].[SPCreateATicketOnHardwareObjectsIOwn]
    ' @Ritorno [int] OUTPUT," and ends with the EXTERNAL NAME clause naming the same method.
    Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()

  End Function


End Class
