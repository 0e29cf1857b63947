''' <summary>
''' Generates the SQL Server scripts that grant rights on a CLR stored procedure and create it for
''' schema version 3.5.0. ScriptServicePack_3_5_0 puts a CREATE PROCEDURE header in front of the
''' parameter and binding text from ScriptCreazioneParametri_3_5_0. Object type, name and creation
''' version are set once in the constructor.
''' </summary>
Public Class StoredProcedure_SP_UpgradeFinale_TraduciToken
  Inherits ElementoDatabaseGenerico

#Region "Metadata"

  Public Sub New(ByVal VersioneSchema As Version)
    MyBase.New(VersioneSchema)

    TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
    NomeOggetto_inherited = "SP_UpgradeFinale_TraduciToken"
    VersioneDiCreazione_inherited = New Version(3, 5, 0)
  End Sub

#End Region

#Region "Grant"

  ''' <summary>
  ''' The public role may only read the definition. Execute permission goes to the supervisor role
  ''' alone.
  ''' </summary>
  Public Overrides ReadOnly Property ScriptGrant() As String
    Get
      Dim sTmp As String

      sTmp = "grant view definition on " & _
        "[dbo].[" & NomeOggetto & "] " & _
        "to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
      sTmp = sTmp & "grant execute on " & _
        "[dbo].[" & NomeOggetto & "] " & _
        "to [" & FunzioniComuni35.SupervisoriLanleRix & "]"

      Return sTmp
    End Get
  End Property

#End Region

#Region "Creazione Parametri"

  Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
    Dim sTmp As String

    ' The procedure has two OUTPUT parameters and no SQL body. It binds to the CLR method of the
    ' same name in the assembly and class named here, and EXECUTE AS OWNER runs that method under
    ' the owner's rights rather than the caller's.
    sTmp = "   @Ritorno [int] OUTPUT," & _
      "   @StringaErrore [nvarchar](4000) OUTPUT" & _
      " WITH EXECUTE AS OWNER" & _
      " AS" & _
      " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

    Return sTmp
  End Function

#End Region

#Region "Scripting - ServicePack"

  Public Overrides Function ScriptServicePack_3_5_0() As String
    ' The statement is created unconditionally, with no existence check or transaction like those
    ' used in the table scripts.
    Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & _
      ScriptCreazioneParametri_3_5_0()
  End Function

#End Region

End Class
