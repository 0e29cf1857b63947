Public Class StoredProcedure_SPEstensioneFileCreaOModifica

  Inherits ElementoDatabaseGenerico

#Region "Proprietà di sola lettura sovrascritte dalla classe figlia"

  Public Overrides ReadOnly Property TipoOggetto() As TipoOggetto
    Get
      Return TipoOggetto.STOREDPROCEDURE
    End Get
  End Property

  Public Overrides ReadOnly Property NomeOggetto() As String
    Get
      Return "SPEstensioneFileCreaOModifica"
    End Get
  End Property

  Public Overrides ReadOnly Property ScriptGrant() As String
    Get
      Dim stb As New System.Text.StringBuilder

      ' The statement ends in vbCr, a bare carriage return, so any grant appended later starts on
      ' its own line.
      stb.Append("grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr)

      Return stb.ToString
    End Get
  End Property

  Public Overrides ReadOnly Property VersioneDiCreazione() As Version
    Get
      ' Creation version 3.0.2 matches the earliest script pair in this class,
      ' ScriptServicePack_3_0_2.
      Return New Version(3, 0, 2)
    End Get
  End Property

#End Region

#Region "SQL Server 2005"

#Region "Parametri"
  Public Overrides Function ScriptCreazioneParametri_3_0_2() As String
    Dim stb As New System.Text.StringBuilder

    ' No line breaks are added, so each fragment's leading spaces are what keep tokens apart.
    ' Every parameter except the last ends in a comma, because a comma in front of WITH would
    ' break the statement.
    stb.Append("   @Ritorno [int] OUTPUT,")
    stb.Append("   @StringaErrore [nvarchar](4000) OUTPUT,")
    stb.Append("   @EstensioneFile [nvarchar](4000),")
    stb.Append("   @Icona [varbinary](8000),")
    stb.Append("   @NoteEstensione [nvarchar](4000)")
    stb.Append(" WITH EXECUTE AS OWNER")
    stb.Append(" AS")

    ' Binds to the method named NomeOggetto in class LanleRix.Database.StoredProcedures of
    ' assembly LanleRixDatabase, so renaming NomeOggetto means renaming that CLR method too.
    stb.Append(" EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]")

    Return stb.ToString

  End Function

#End Region

#Region "Esecuzione parametri"
  Public Overrides Function ScriptServicePack_3_0_2() As String
    Dim stb As New System.Text.StringBuilder

    ' Example result: " CREATE PROCEDURE [dbo].[SPEstensioneFileCreaOModifica]   @Ritorno [int]
    ' OUTPUT,..." The parameter text supplies its own leading spaces, so no separator is added
    ' here.
    stb.Append(" CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_0_2())

    Return stb.ToString
  End Function
#End Region

#End Region

#Region "SQL Server 2008"

#Region "Parametri"
  Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
    Dim stb As New System.Text.StringBuilder

    stb.Append("   @Ritorno [int] OUTPUT,")
    stb.Append("   @StringaErrore [nvarchar](4000) OUTPUT,")
    stb.Append("   @SwTestaDirittiEsecuzione [bit],")
    stb.Append("   @EstensioneFile [nvarchar](4000),")
    stb.Append("   @Icona [varbinary](8000),")
    ' Only this variant uses nvarchar(max) for the notes; the 3_0_2 list caps them at 4000
    ' characters.
    stb.Append("   @NoteEstensione [nvarchar](max)")
    stb.Append(" WITH EXECUTE AS OWNER")
    stb.Append(" AS")

    stb.Append(" EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]")

    Return stb.ToString

  End Function

#End Region

#Region "Esecuzione parametri"
  Public Overrides Function ScriptServicePack_3_5_0() As String
    Dim stb As New System.Text.StringBuilder

    stb.Append(" CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0())

    Return stb.ToString
  End Function
#End Region

#End Region

  Public Sub New(ByVal VersioneSchema As Version)

    MyBase.New(VersioneSchema)

  End Sub

End Class
