' Builds the T-SQL that creates a SQL Server CLR scalar function taking @SIDOrganizzazione and
' @SIDTipoProblema1 and returning a uniqueidentifier, plus its permission grants. The constructor
' sets the object type, name and 3.5.0 creation version. ScriptServicePack_3_5_0 puts the CREATE
' FUNCTION header in front of the text from ScriptCreazioneParametri_3_5_0.
Imports System.Text

''' <summary>
''' Create and grant scripts for FNPrimoTipoProblema2Figlio, recorded as created in schema
''' 3.5.0.
''' </summary>
Public Class Function_FNPrimoTipoProblema2Figlio
	Inherits LanleRix.StoredProcedures.ElementoDatabaseGenerico

#Region "Inizializzazione"
	Public Sub New(ByVal VersioneSchema As Version)
		MyBase.New(VersioneSchema)
		TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.FUNZIONE
		NomeOggetto_inherited = "FNPrimoTipoProblema2Figlio"

		VersioneDiCreazione_inherited = New Version(3, 5, 0)
	End Sub
#End Region

#Region "Gestione del permessi"
	Public Overrides ReadOnly Property ScriptGrant() As String
		Get
			Dim Script As String
			' The two grant statements are separated by a bare carriage return (vbCr), not CR+LF.
			' Both go to the principal named by FunzioniComuni35.UtentiPublic.
			Script = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
			Script = Script & "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"

			Return Script
		End Get
	End Property
#End Region

#Region "Creazione della Function"
	Public Overloads Overrides Function ScriptCreazioneParametri_3_5_0() As String
		Dim Righe As New StringBuilder

		' The fragment starts at the opening parenthesis with no CREATE keyword, so it can be
		' appended straight after the bracketed object name.
		Righe.Append("   (@SIDOrganizzazione [uniqueidentifier],")
		Righe.Append("    @SIDTipoProblema1 [uniqueidentifier])")
		Righe.Append(" RETURNS [uniqueidentifier] WITH EXECUTE AS OWNER")
		Righe.Append(" AS ")
		' EXTERNAL NAME binds to a CLR method named exactly like NomeOggetto, so renaming the
		' object also requires that method name to match.
		Righe.Append(" EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & NomeOggetto & "]")

		Return Righe.ToString
	End Function

	Public Overrides Function ScriptServicePack_3_5_0() As String
		Return " CREATE FUNCTION [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
	End Function

#End Region

End Class
