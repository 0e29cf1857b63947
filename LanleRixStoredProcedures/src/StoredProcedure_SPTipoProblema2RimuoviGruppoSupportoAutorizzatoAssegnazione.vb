' Holds the T-SQL for creating and granting a CLR-backed stored procedure added in version 3.5.0.
' ScriptServicePack_3_5_0 writes CREATE PROCEDURE [dbo].[name] and appends the parameter list and
' EXTERNAL NAME clause from ScriptCreazioneParametri_3_5_0. ScriptGrant returns the permissions,
' and all scripts embed NomeOggetto.
Option Explicit On
Imports System.Data.SqlClient

Public Class StoredProcedure_SPTipoProblema2RimuoviGruppoSupportoAutorizzatoAssegnazione
	Inherits ElementoDatabaseGenerico

#Region "Costruttore"

	Public Sub New(ByVal VersioneSchema As Version)
		MyBase.New(VersioneSchema)
		TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
		NomeOggetto_inherited = "SPTipoProblema2RimuoviGruppoSupportoAutorizzatoAssegnazione"
		VersioneDiCreazione_inherited = New Version("3.5.0")
	End Sub

#End Region

#Region "Proprieta'"

	Public Overrides ReadOnly Property ScriptGrant As String
		Get
			Dim Stringa As String

			' Only a vbCr separates this view definition grant from the execute grant appended
			' next.
			Stringa = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
			Stringa = Stringa & "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]"
			Return Stringa
		End Get
	End Property

#End Region

#Region "Metodi"

	Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
		Dim Stringa As String

		' The nine parameters, two of them OUTPUT, must match the CLR method's signature in order
		' and type; every fragment starts with spaces so the joined pieces stay separate.
		Stringa = "   @Ritorno [int] OUTPUT," &
			"   @StringaErrore [nvarchar](4000) OUTPUT," &
			"   @SwTestaDirittiEsecuzione [bit]," &
			"   @SIDOrganizzazione [uniqueidentifier]," &
			"   @SIDTipoProblema1 [uniqueidentifier]," &
			"   @SIDTipoProblema2 [uniqueidentifier]," &
			"   @SIDTipoGruppoSupporto1 [uniqueidentifier]," &
			"   @SIDTipoGruppoSupporto2 [uniqueidentifier]," &
			"   @SIDGruppoSupporto [uniqueidentifier]" &
			" WITH EXECUTE AS OWNER" &
			" AS" &
			" EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
		Return Stringa
	End Function

	Public Overrides Function ScriptServicePack_3_5_0() As String
		Dim Stringa As String

		Stringa = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" &
			ScriptCreazioneParametri_3_5_0()
		Return Stringa
	End Function

#End Region

End Class
