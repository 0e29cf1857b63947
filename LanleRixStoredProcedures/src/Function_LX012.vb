''' <summary>
''' Funzionalità: LANLERIX.SSP.LXUtenteSSP_U
''' </summary>
''' <summary>
''' Emits the create script and grants for LX012. It exists only from schema 3.5.0, so there is a
''' single signature.
''' </summary>
Public Class Function_LX012
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.FUNZIONE
        NomeOggetto_inherited = "LX012"
        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    ''' <summary>
    ''' Returns two statements joined by vbCr, view definition and then execute, both to
    ''' UtentiPublic, with no separator after the second.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim strScriptGrant As String

            strScriptGrant = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr

      strScriptGrant = strScriptGrant & "grant execute on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]"

            Return strScriptGrant
        End Get
    End Property

    
  
  Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
      Dim strScript As String

      ' This has the same shape as LX006's 3.5.0 list, with Postazioni-named flag and limit in
      ' place of the Macchine ones: uniqueidentifier, bit, smallint, nvarchar(4000), the smallint
      ' @UniquenessType and the xml @MainXMLObject, returning int. NomeOggetto names both the dbo
      ' function and the EXTERNAL NAME method, so the SQL and CLR sides share one name.
      strScript = "    (@SIDOrganizzazioneLimite [uniqueidentifier]," & _
                  "     @SwCreaPostazioniNuoveInIngresso [bit]," & _
                  "     @LimitePostazioniNuoveInIngresso [smallint]," & _
                  "     @DominioWorkGroupLimite [nvarchar](4000)," & _
                  "     @UniquenessType [smallint], @MainXMLObject [xml])" & _
                  " RETURNS [int] WITH EXECUTE AS OWNER" & _
                  " AS " & _
                  " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & NomeOggetto & "]"

      Return strScript
  End Function

  ''' <summary>
  ''' The header ends at ']' with no space, and the parameter text's leading spaces separate [LX012]
  ''' from the parameter list.
  ''' </summary>
  Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE FUNCTION [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function

End Class
