' Supplies scripts for a CLR function that takes no arguments and returns nvarchar(4000). The
' constructor records 3.0.0 as its creation version. Each schema step has a pair of members:
' ScriptCreazioneParametri_3_0_0 or _3_5_0 builds the signature, and the matching
' ScriptServicePack method prefixes CREATE FUNCTION [dbo].[name]. Both steps produce the same
' text. ScriptGrant grants rights on the same name.
Imports System.Text

''' <summary>
''' Create and grant scripts for the parameterless FNVersioneMinimaBrariDex function, recorded
''' as created in schema 3.0.0 and defined again for 3.5.0.
''' </summary>
Public Class Function_FNVersioneMinimaBrariDex
    Inherits LanleRix.StoredProcedures.ElementoDatabaseGenerico

#Region "Inizializzazione"
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.FUNZIONE
        NomeOggetto_inherited = "FNVersioneMinimaBrariDex"

        VersioneDiCreazione_inherited = New Version(3, 0, 0)
    End Sub
#End Region

#Region "Gestione del permessi"
  	Public Overrides ReadOnly Property ScriptGrant() As String
        Get
          	Dim Script As String
            ' The two GRANT statements form one string with a single carriage return between them.
            Script = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            Script &= "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"

            Return Script
        End Get
  	End Property
#End Region

#Region "Creazione della Function"

    ''' <summary>
    ''' This is the signature for the 3.0.0 step.
    ''' </summary>
    Public Overloads Overrides Function ScriptCreazioneParametri_3_0_0() As String
        Dim Righe As New StringBuilder
        ' CREATE FUNCTION needs the empty parentheses even though the function has no parameters.
        Righe.Append(" ()")
        ' The return value is limited to 4000 Unicode characters.
        Righe.Append(" RETURNS [nvarchar](4000) WITH EXECUTE AS OWNER")
        Righe.Append(" AS")
        Righe.Append(" EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & NomeOggetto & "]")

        Return Righe.ToString
End Function


    Public Overrides Function ScriptServicePack_3_0_0() As String
' This produces " CREATE FUNCTION [dbo].[FNVersioneMinimaBrariDex] () RETURNS [nvarchar](4000)
' WITH EXECUTE AS OWNER AS EXTERNAL NAME ...".
Return " CREATE FUNCTION [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_0_0()
End Function


    ''' <summary>
    ''' The 3.5.0 signature is character for character the same as the 3.0.0 one, so both steps
    ''' define the same function.
    ''' </summary>
    Public Overloads Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim Righe As New StringBuilder
        Righe.Append(" ()")
        Righe.Append(" RETURNS [nvarchar](4000) WITH EXECUTE AS OWNER")
        Righe.Append(" AS")
        Righe.Append(" EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & NomeOggetto & "]")

        Return Righe.ToString
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        ' This has the same shape as the 3.0.0 script but calls the 3.5.0 signature builder.
        Return " CREATE FUNCTION [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function

#End Region


End Class
