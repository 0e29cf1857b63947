' Supplies create and grant scripts for a CLR function with no arguments that returns
' nvarchar(4000), recorded as created in schema 3.0.0. The create text is built twice, for 3.0.0
' and for 3.5.0, and both versions give the same signature. Each ScriptServicePack method puts the
' CREATE FUNCTION header before its own signature, and ScriptGrant grants rights on the dbo
' object.
Imports System.Text

Public Class Function_FNVersioneMinimaLanleRixWeb
Inherits LanleRix.StoredProcedures.ElementoDatabaseGenerico

#Region "Inizializzazione"
Public Sub New(ByVal VersioneSchema As Version)
MyBase.New(VersioneSchema)
TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.FUNZIONE
        NomeOggetto_inherited = "FNVersioneMinimaLanleRixWeb"

        VersioneDiCreazione_inherited = New Version(3, 0, 0)
End Sub
#End Region

#Region "Gestione del permessi"
Public Overrides ReadOnly Property ScriptGrant() As String
Get
Dim Script As String
            ' The view-definition and execute grants are joined by one carriage return.
            Script = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            Script &= "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"

            Return Script
        End Get
    End Property
#End Region

#Region "Creazione della Function"

    ''' <summary>
    ''' This builds " () RETURNS [nvarchar](4000) WITH EXECUTE AS OWNER AS EXTERNAL NAME
    ''' [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[FNVersioneMinimaLanleRixWeb]".
    ''' </summary>
    Public Overloads Overrides Function ScriptCreazioneParametri_3_0_0() As String
        Dim Righe As New StringBuilder
' The empty parentheses are required by CREATE FUNCTION even without parameters.
Righe.Append(" ()")
Righe.Append(" RETURNS [nvarchar](4000) WITH EXECUTE AS OWNER")
Righe.Append(" AS")
Righe.Append(" EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & NomeOggetto & "]")

        Return Righe.ToString
    End Function


    Public Overrides Function ScriptServicePack_3_0_0() As String
        ' This is the 3.0.0 create script.
        Return " CREATE FUNCTION [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_0_0()
    End Function


    ''' <summary>
    ''' This is identical to the 3.0.0 signature. Each version keeps its own copy of the text.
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
        ' This is the 3.5.0 create script, using the 3.5.0 signature.
        Return " CREATE FUNCTION [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function

#End Region

End Class
