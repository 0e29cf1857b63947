Imports System.Text

''' <summary>
''' Builds the create and grant scripts for the CLR function
''' FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione, recorded as created in schema 3.5.0. It has
''' the widest signature in this set: seven uniqueidentifier parameters and a bit result.
''' ScriptServicePack_3_5_0 places the CREATE FUNCTION header before the text built by
''' ScriptCreazioneParametri_3_5_0, and ScriptGrant grants view-definition and execute rights.
''' </summary>
Public Class Function_FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione
	Inherits LanleRix.StoredProcedures.ElementoDatabaseGenerico

#Region "Inizializzazione"
	Public Sub New(ByVal VersioneSchema As Version)
		MyBase.New(VersioneSchema)
		TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.FUNZIONE
		NomeOggetto_inherited = "FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione"

		VersioneDiCreazione_inherited = New Version(3, 5, 0)
	End Sub
#End Region

#Region "Gestione del permessi"
	Public Overrides ReadOnly Property ScriptGrant() As String
		Get
			Dim Script As String
			Script = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
			Script = Script & "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"

			Return Script
		End Get
	End Property
#End Region

#Region "Creazione della Function"
	Public Overloads Overrides Function ScriptCreazioneParametri_3_5_0() As String
		Dim Righe As New StringBuilder

		' There are seven positional parameters: three problem types, two support-group types and
		' one support group after the organisation. Adding, removing or reordering any of them
		' requires the same change in the CLR method.
		Righe.Append("   (@SIDOrganizzazione [uniqueidentifier],")
		Righe.Append("    @SIDTipoProblema1 [uniqueidentifier],")
		Righe.Append("    @SIDTipoProblema2 [uniqueidentifier],")
		Righe.Append("    @SIDTipoProblema3 [uniqueidentifier],")
		Righe.Append("    @SIDTipoGruppoSupporto1 [uniqueidentifier],")
		Righe.Append("    @SIDTipoGruppoSupporto2 [uniqueidentifier],")
		Righe.Append("    @SIDGruppoSupporto [uniqueidentifier])")
		' WITH EXECUTE AS OWNER runs the function under its owner's security context.
		Righe.Append(" RETURNS [bit] WITH EXECUTE AS OWNER")
		Righe.Append(" AS ")
		' The binding uses the LanleRix.Database.UserDefinedFunctions class in the
		' LanleRixDatabase assembly, and the method name equals NomeOggetto.
		Righe.Append(" EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & NomeOggetto & "]")

		Return Righe.ToString
	End Function

	Public Overrides Function ScriptServicePack_3_5_0() As String
		Return " CREATE FUNCTION [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
	End Function

#End Region

End Class
