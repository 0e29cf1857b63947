Imports System.Data.SqlClient

'''<summary>
'''Classe contenente tutte le PROCEDURE DI GRUPPO dello Stored Procedures
'''</summary>
Partial Public Class SP

#Region "Variabili interne"

#Region "Versione database"

#End Region
#End Region

#Region "CLASSE TipoSoluzione1"
#Region "PROCEDURE DI GRUPPO"
	'''<summary>Procedura che invoca automaticamente, prima la "PROC_TipoSoluzione1Elimina" 3.5.0 e se l'errore è un 
	'''500023 richiama automaticamente la "PROC_TipoSoluzioneMiaElimina" in versione 3.5.0.</summary>
	''' <param name="NomeServer">Stringa contenente il nome del server dove è installato il database gestito dall'applicazione</param>   
	''' <param name="NomeDataBase">Stringa contenente il nome del database gestito dall'applicazione</param>
	''' <param name="SwTestaDirittiEsecuzione">Flag che stabilisce se verificare o meno i diritti dell'utente nell'esecuzione della procedura</param>
	Public Sub SPTipoSoluzione1Elimina(ByVal NomeServer As String, ByVal NomeDataBase As String,
									   ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoSoluzione1 As Guid)

		'#### ATTENZIONE ####
		'MODIFICARE SOLO LE RIGHE SEGUENTI!!!

		If VersioneRidottaDataBase_internal Is Nothing Then
			' Se non ho la versione del database ma mi arriva soltanto il nome del server e del database,
			' la carico e la salvo
			VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
			VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)

		End If
		Dim VersioneRidotta As Version = VersioneRidottaDataBase_internal


		Dim spPL As New SP35(ConnectionTimeOut_internal)
		spPL.SPTipoSoluzione1Elimina350(NomeServer, NomeDataBase,
										SwTestaDirittiEsecuzione,
										SIDOrganizzazione, SIDTipoSoluzione1)

		ImpostaValoriDiErrore(spPL.ErroreProcedura, spPL.DescrizioneErrore, spPL.NumeroErroreProcedura)

	End Sub
#End Region
#End Region

#Region "CLASSE TipoSoluzione2"
#Region "PROCEDURE DI GRUPPO"
	'''<summary>Procedura che invoca automaticamente, prima la "PROC_TipoSoluzione2Elimina" 3.5.0 e se l'errore è un 
	'''500023 richiama automaticamente la "PROC_TipoSoluzioneMiaElimina" in versione 3.5.0.</summary>
	''' <param name="NomeServer">Stringa contenente il nome del server dove è installato il database gestito dall'applicazione</param>   
	''' <param name="NomeDataBase">Stringa contenente il nome del database gestito dall'applicazione</param>
	''' <param name="SwTestaDirittiEsecuzione">Flag che stabilisce se verificare o meno i diritti dell'utente nell'esecuzione della procedura</param>
	Public Sub SPTipoSoluzione2Elimina(ByVal NomeServer As String, ByVal NomeDataBase As String,
									   ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoSoluzione1 As Guid,
									   ByVal SIDTipoSoluzione2 As Guid)

		'#### ATTENZIONE ####
		'MODIFICARE SOLO LE RIGHE SEGUENTI!!!

		If VersioneRidottaDataBase_internal Is Nothing Then
			' Se non ho la versione del database ma mi arriva soltanto il nome del server e del database,
			' la carico e la salvo
			VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
			VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)

		End If
		Dim VersioneRidotta As Version = VersioneRidottaDataBase_internal


		Dim spPL As New SP35(ConnectionTimeOut_internal)
		spPL.SPTipoSoluzione2Elimina350(NomeServer, NomeDataBase,
										SwTestaDirittiEsecuzione,
										SIDOrganizzazione, SIDTipoSoluzione1, SIDTipoSoluzione2)

		ImpostaValoriDiErrore(spPL.ErroreProcedura, spPL.DescrizioneErrore, spPL.NumeroErroreProcedura)

	End Sub
#End Region
#End Region

#Region "CLASSE TipoSoluzione3"
#Region "PROCEDURE DI GRUPPO"
	'''<summary>Procedura che invoca automaticamente, prima la "PROC_TipoSoluzione3Elimina" 3.5.0 e se l'errore è un 
	'''500023 richiama automaticamente la "PROC_TipoSoluzioneMiaElimina" in versione 3.5.0.</summary>
	''' <param name="NomeServer">Stringa contenente il nome del server dove è installato il database gestito dall'applicazione</param>   
	''' <param name="NomeDataBase">Stringa contenente il nome del database gestito dall'applicazione</param>
	''' <param name="SwTestaDirittiEsecuzione">Flag che stabilisce se verificare o meno i diritti dell'utente nell'esecuzione della procedura</param>
	Public Sub SPTipoSoluzione3Elimina(ByVal NomeServer As String, ByVal NomeDataBase As String,
									   ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoSoluzione1 As Guid,
									   ByVal SIDTipoSoluzione2 As Guid, ByVal SIDTipoSoluzione3 As Guid)

		'#### ATTENZIONE ####
		'MODIFICARE SOLO LE RIGHE SEGUENTI!!!

		If VersioneRidottaDataBase_internal Is Nothing Then
			' Se non ho la versione del database ma mi arriva soltanto il nome del server e del database,
			' la carico e la salvo
			VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
			VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)

		End If
		Dim VersioneRidotta As Version = VersioneRidottaDataBase_internal


		Dim spPL As New SP35(ConnectionTimeOut_internal)
		spPL.SPTipoSoluzione3Elimina350(NomeServer, NomeDataBase,
										SwTestaDirittiEsecuzione,
										SIDOrganizzazione, SIDTipoSoluzione1, SIDTipoSoluzione2, SIDTipoSoluzione3)

		ImpostaValoriDiErrore(spPL.ErroreProcedura, spPL.DescrizioneErrore, spPL.NumeroErroreProcedura)

	End Sub
#End Region
#End Region

#Region "ENUMERAZIONE Stato"
#Region "PROCEDURE DI GRUPPO"

#End Region
#End Region

#Region "CLASSE Processo"
#Region "PROCEDURE DI GRUPPO"

#End Region
#End Region

#Region "CLASSE TipoChiamata"
#Region "PROCEDURE DI GRUPPO"

#End Region
#End Region

#Region "CLASSE Chiamata"
#Region "PROCEDURE DI GRUPPO"
	Public Sub EseguiProcessoAScalare_SPChiamataAggiungiCondivisione(ByVal NomeServer As String,
																	ByVal NomeDataBase As String,
																	ByVal SIDOrganizzazione As Guid,
																	ByVal SIDTipoChiamata As Guid,
																	ByVal AnnoRiferimento As Short,
																	ByVal NumeroChiamata As Integer,
																	ByVal SIDPostazione As Guid,
																	ByVal TestoWorkinfo As String,
																	ByVal SwPublic As Boolean)


		' INTERNO: Porto a "TRUE" il flag "SwTestaDirittiEsecuzione" (1° tentativo )

		SPChiamataAggiungiCondivisione(NomeServer, NomeDataBase, True, SIDOrganizzazione,
														SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDPostazione,
														TestoWorkinfo, SwPublic)

		If NumeroErroreProcedura = 23 Then
			' Primo tentativo fallito.
			' INTERNO: Porto a "FALSE" il flag "SwTestaDirittiEsecuzione" (2° tentativo )

			SPChiamataAggiungiCondivisione(NomeServer, NomeDataBase, False, SIDOrganizzazione,
															SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDPostazione,
															TestoWorkinfo, SwPublic)
			Exit Sub
		End If

		' FINALE: Esegui SP Mia...
		SPChiamataMiaAggiungiCondivisione(NomeServer, NomeDataBase, False, SIDOrganizzazione,
														SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDPostazione,
														TestoWorkinfo, SwPublic)

	End Sub

	Public Sub SPChiamataAggiungiCondivisione(ByVal NomeServer As String,
																	ByVal NomeDataBase As String,
																	ByVal SwTestaDirittiEsecuzione As Boolean,
																	ByVal SIDOrganizzazione As Guid,
																	ByVal SIDTipoChiamata As Guid,
																	ByVal AnnoRiferimento As Short,
																	ByVal NumeroChiamata As Integer,
																	ByVal SIDPostazione As Guid,
																	ByVal TestoWorkinfo As String,
																	ByVal SwPublic As Boolean)
		'#### ATTENZIONE ####
		'MODIFICARE SOLO LE RIGHE SEGUENTI!!!

		If VersioneRidottaDataBase_internal Is Nothing Then
			' Se non ho la versione del database ma mi arriva soltanto il nome del server e del database,
			' la carico e la salvo
			VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
			VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)

		End If
		Dim VersioneRidotta As Version = VersioneRidottaDataBase_internal


		Dim spPL As New SP35(ConnectionTimeOut_internal)

		spPL.SPChiamataAggiungiCondivisione350(NomeServer, NomeDataBase,
																	SwTestaDirittiEsecuzione,
																	SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata,
																	SIDPostazione, TestoWorkinfo, SwPublic)


		ImpostaValoriDiErrore(spPL.ErroreProcedura, spPL.DescrizioneErrore, spPL.NumeroErroreProcedura)

	End Sub


	Public Sub SPChiamataMiaAggiungiCondivisione(ByVal NomeServer As String,
																	ByVal NomeDataBase As String,
																	ByVal SwTestaDirittiEsecuzione As Boolean,
																	ByVal SIDOrganizzazione As Guid,
																	ByVal SIDTipoChiamata As Guid,
																	ByVal AnnoRiferimento As Short,
																	ByVal NumeroChiamata As Integer,
																	ByVal SIDPostazione As Guid,
																	ByVal TestoWorkinfo As String,
																	ByVal SwPublic As Boolean)

		'#### ATTENZIONE ####
		'MODIFICARE SOLO LE RIGHE SEGUENTI!!!

		If VersioneRidottaDataBase_internal Is Nothing Then
			' Se non ho la versione del database ma mi arriva soltanto il nome del server e del database,
			' la carico e la salvo
			VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
			VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)

		End If
		Dim VersioneRidotta As Version = VersioneRidottaDataBase_internal


		Dim spPL As New SP35(ConnectionTimeOut_internal)
		spPL.SPChiamataMiaAggiungiCondivisione350(NomeServer, NomeDataBase,
																	SwTestaDirittiEsecuzione, SIDOrganizzazione,
																	SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDPostazione,
																	TestoWorkinfo, SwPublic)


		ImpostaValoriDiErrore(spPL.ErroreProcedura, spPL.DescrizioneErrore, spPL.NumeroErroreProcedura)

	End Sub

	Public Sub EseguiProcessoAScalare_SPChiamataAggiungiCondivisione_ASYNC(ByVal NomeServer As String,
																	ByVal NomeDataBase As String,
																	ByVal SIDOrganizzazione As Guid,
																	ByVal SIDTipoChiamata As Guid,
																	ByVal AnnoRiferimento As Short,
																	ByVal NumeroChiamata As Integer,
																	ByVal SIDPostazione As Guid,
																	ByVal TestoWorkinfo As String,
																	ByVal SwPublic As Boolean)


		' INTERNO: Porto a "TRUE" il flag "SwTestaDirittiEsecuzione" (1° tentativo )

		SPChiamataAggiungiCondivisione_ASYNC(NomeServer, NomeDataBase, True, SIDOrganizzazione,
														SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDPostazione,
														TestoWorkinfo, SwPublic)

		If NumeroErroreProcedura = 23 Then
			' Primo tentativo fallito.
			' INTERNO: Porto a "FALSE" il flag "SwTestaDirittiEsecuzione" (2° tentativo )

			SPChiamataAggiungiCondivisione_ASYNC(NomeServer, NomeDataBase, False, SIDOrganizzazione,
															SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDPostazione,
															TestoWorkinfo, SwPublic)
			Exit Sub
		End If

		' FINALE: Esegui SP Mia...
		SPChiamataMiaAggiungiCondivisione_ASYNC(NomeServer, NomeDataBase, False, SIDOrganizzazione,
														SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDPostazione,
														TestoWorkinfo, SwPublic)

	End Sub

	Public Sub SPChiamataAggiungiCondivisione_ASYNC(ByVal NomeServer As String,
																	ByVal NomeDataBase As String,
																	ByVal SwTestaDirittiEsecuzione As Boolean,
																	ByVal SIDOrganizzazione As Guid,
																	ByVal SIDTipoChiamata As Guid,
																	ByVal AnnoRiferimento As Short,
																	ByVal NumeroChiamata As Integer,
																	ByVal SIDPostazione As Guid,
																	ByVal TestoWorkinfo As String,
																	ByVal SwPublic As Boolean)
		'#### ATTENZIONE ####
		'MODIFICARE SOLO LE RIGHE SEGUENTI!!!

		If VersioneRidottaDataBase_internal Is Nothing Then
			' Se non ho la versione del database ma mi arriva soltanto il nome del server e del database,
			' la carico e la salvo
			VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
			VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)

		End If
		Dim VersioneRidotta As Version = VersioneRidottaDataBase_internal


		Dim spPL As New SP35(ConnectionTimeOut_internal)

		spPL.SPChiamataAggiungiCondivisione350_ASYNC(NomeServer, NomeDataBase,
																	SwTestaDirittiEsecuzione,
																	SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata,
																	SIDPostazione, TestoWorkinfo, SwPublic)


		ImpostaValoriDiErrore(spPL.ErroreProcedura, spPL.DescrizioneErrore, spPL.NumeroErroreProcedura)

	End Sub


	Public Sub SPChiamataMiaAggiungiCondivisione_ASYNC(ByVal NomeServer As String,
																	ByVal NomeDataBase As String,
																	ByVal SwTestaDirittiEsecuzione As Boolean,
																	ByVal SIDOrganizzazione As Guid,
																	ByVal SIDTipoChiamata As Guid,
																	ByVal AnnoRiferimento As Short,
																	ByVal NumeroChiamata As Integer,
																	ByVal SIDPostazione As Guid,
																	ByVal TestoWorkinfo As String,
																	ByVal SwPublic As Boolean)

		'#### ATTENZIONE ####
		'MODIFICARE SOLO LE RIGHE SEGUENTI!!!

		If VersioneRidottaDataBase_internal Is Nothing Then
			' Se non ho la versione del database ma mi arriva soltanto il nome del server e del database,
			' la carico e la salvo
			VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
			VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)

		End If
		Dim VersioneRidotta As Version = VersioneRidottaDataBase_internal


		Dim spPL As New SP35(ConnectionTimeOut_internal)
		spPL.SPChiamataMiaAggiungiCondivisione350_ASYNC(NomeServer, NomeDataBase,
																	SwTestaDirittiEsecuzione, SIDOrganizzazione,
																	SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDPostazione,
																	TestoWorkinfo, SwPublic)


		ImpostaValoriDiErrore(spPL.ErroreProcedura, spPL.DescrizioneErrore, spPL.NumeroErroreProcedura)

	End Sub
	Public Sub EseguiProcessoAScalare_SPChiamataRimuoviCondivisione(ByVal NomeServer As String,
																	ByVal NomeDataBase As String,
																	ByVal SIDOrganizzazione As Guid,
																	ByVal SIDTipoChiamata As Guid,
																	ByVal AnnoRiferimento As Short,
																	ByVal NumeroChiamata As Integer,
																	ByVal SIDPostazione As Guid,
																	ByVal TestoWorkinfo As String,
																	ByVal SwPublic As Boolean)


		' INTERNO: Porto a "TRUE" il flag "SwTestaDirittiEsecuzione" (1° tentativo )

		SPChiamataRimuoviCondivisione(NomeServer, NomeDataBase, True, SIDOrganizzazione,
														SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDPostazione,
														TestoWorkinfo, SwPublic)

		If NumeroErroreProcedura = 23 Then
			' Primo tentativo fallito.
			' INTERNO: Porto a "FALSE" il flag "SwTestaDirittiEsecuzione" (2° tentativo )

			SPChiamataRimuoviCondivisione(NomeServer, NomeDataBase, False, SIDOrganizzazione,
															SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDPostazione,
															TestoWorkinfo, SwPublic)
			Exit Sub
		End If

		' FINALE: Esegui SP Mia...
		SPChiamataMiaRimuoviCondivisione(NomeServer, NomeDataBase, False, SIDOrganizzazione,
														SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDPostazione,
														TestoWorkinfo, SwPublic)

	End Sub

	Public Sub SPChiamataRimuoviCondivisione(ByVal NomeServer As String,
																	ByVal NomeDataBase As String,
																	ByVal SwTestaDirittiEsecuzione As Boolean,
																	ByVal SIDOrganizzazione As Guid,
																	ByVal SIDTipoChiamata As Guid,
																	ByVal AnnoRiferimento As Short,
																	ByVal NumeroChiamata As Integer,
																	ByVal SIDPostazione As Guid,
																	ByVal TestoWorkinfo As String,
																	ByVal SwPublic As Boolean)
		'#### ATTENZIONE ####
		'MODIFICARE SOLO LE RIGHE SEGUENTI!!!

		If VersioneRidottaDataBase_internal Is Nothing Then
			' Se non ho la versione del database ma mi arriva soltanto il nome del server e del database,
			' la carico e la salvo
			VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
			VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)

		End If
		Dim VersioneRidotta As Version = VersioneRidottaDataBase_internal


		Dim spPL As New SP35(ConnectionTimeOut_internal)
		spPL.SPChiamataRimuoviCondivisione350(NomeServer, NomeDataBase,
																	SwTestaDirittiEsecuzione,
																	SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata,
																	SIDPostazione, TestoWorkinfo, SwPublic)


		ImpostaValoriDiErrore(spPL.ErroreProcedura, spPL.DescrizioneErrore, spPL.NumeroErroreProcedura)

	End Sub


	Public Sub SPChiamataMiaRimuoviCondivisione(ByVal NomeServer As String,
																	ByVal NomeDataBase As String,
																	ByVal SwTestaDirittiEsecuzione As Boolean,
																	ByVal SIDOrganizzazione As Guid,
																	ByVal SIDTipoChiamata As Guid,
																	ByVal AnnoRiferimento As Short,
																	ByVal NumeroChiamata As Integer,
																	ByVal SIDPostazione As Guid,
																	ByVal TestoWorkinfo As String,
																	ByVal SwPublic As Boolean)

		'#### ATTENZIONE ####
		'MODIFICARE SOLO LE RIGHE SEGUENTI!!!

		If VersioneRidottaDataBase_internal Is Nothing Then
			' Se non ho la versione del database ma mi arriva soltanto il nome del server e del database,
			' la carico e la salvo
			VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
			VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)

		End If
		Dim VersioneRidotta As Version = VersioneRidottaDataBase_internal


		Dim spPL As New SP35(ConnectionTimeOut_internal)
		spPL.SPChiamataMiaRimuoviCondivisione350(NomeServer, NomeDataBase,
																	SwTestaDirittiEsecuzione, SIDOrganizzazione,
																	SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDPostazione,
																	TestoWorkinfo, SwPublic)


		ImpostaValoriDiErrore(spPL.ErroreProcedura, spPL.DescrizioneErrore, spPL.NumeroErroreProcedura)

	End Sub

	Public Sub EseguiProcessoAScalare_SPChiamataRimuoviCondivisione_ASYNC(ByVal NomeServer As String,
																	ByVal NomeDataBase As String,
																	ByVal SIDOrganizzazione As Guid,
																	ByVal SIDTipoChiamata As Guid,
																	ByVal AnnoRiferimento As Short,
																	ByVal NumeroChiamata As Integer,
																	ByVal SIDPostazione As Guid,
																	ByVal TestoWorkinfo As String,
																	ByVal SwPublic As Boolean)


		' INTERNO: Porto a "TRUE" il flag "SwTestaDirittiEsecuzione" (1° tentativo )

		SPChiamataRimuoviCondivisione_ASYNC(NomeServer, NomeDataBase, True, SIDOrganizzazione,
														SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDPostazione,
														TestoWorkinfo, SwPublic)

		If NumeroErroreProcedura = 23 Then
			' Primo tentativo fallito.
			' INTERNO: Porto a "FALSE" il flag "SwTestaDirittiEsecuzione" (2° tentativo )

			SPChiamataRimuoviCondivisione_ASYNC(NomeServer, NomeDataBase, False, SIDOrganizzazione,
															SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDPostazione,
															TestoWorkinfo, SwPublic)
			Exit Sub
		End If

		' FINALE: Esegui SP Mia...
		SPChiamataMiaRimuoviCondivisione_ASYNC(NomeServer, NomeDataBase, False, SIDOrganizzazione,
														SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDPostazione,
														TestoWorkinfo, SwPublic)

	End Sub

	Public Sub SPChiamataRimuoviCondivisione_ASYNC(ByVal NomeServer As String,
																	ByVal NomeDataBase As String,
																	ByVal SwTestaDirittiEsecuzione As Boolean,
																	ByVal SIDOrganizzazione As Guid,
																	ByVal SIDTipoChiamata As Guid,
																	ByVal AnnoRiferimento As Short,
																	ByVal NumeroChiamata As Integer,
																	ByVal SIDPostazione As Guid,
																	ByVal TestoWorkinfo As String,
																	ByVal SwPublic As Boolean)
		'#### ATTENZIONE ####
		'MODIFICARE SOLO LE RIGHE SEGUENTI!!!

		If VersioneRidottaDataBase_internal Is Nothing Then
			' Se non ho la versione del database ma mi arriva soltanto il nome del server e del database,
			' la carico e la salvo
			VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
			VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)

		End If
		Dim VersioneRidotta As Version = VersioneRidottaDataBase_internal


		Dim spPL As New SP35(ConnectionTimeOut_internal)
		spPL.SPChiamataRimuoviCondivisione350_ASYNC(NomeServer, NomeDataBase,
																	SwTestaDirittiEsecuzione,
																	SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata,
																	SIDPostazione, TestoWorkinfo, SwPublic)


		ImpostaValoriDiErrore(spPL.ErroreProcedura, spPL.DescrizioneErrore, spPL.NumeroErroreProcedura)

	End Sub


	Public Sub SPChiamataMiaRimuoviCondivisione_ASYNC(ByVal NomeServer As String,
																	ByVal NomeDataBase As String,
																	ByVal SwTestaDirittiEsecuzione As Boolean,
																	ByVal SIDOrganizzazione As Guid,
																	ByVal SIDTipoChiamata As Guid,
																	ByVal AnnoRiferimento As Short,
																	ByVal NumeroChiamata As Integer,
																	ByVal SIDPostazione As Guid,
																	ByVal TestoWorkinfo As String,
																	ByVal SwPublic As Boolean)

		'#### ATTENZIONE ####
		'MODIFICARE SOLO LE RIGHE SEGUENTI!!!

		If VersioneRidottaDataBase_internal Is Nothing Then
			' Se non ho la versione del database ma mi arriva soltanto il nome del server e del database,
			' la carico e la salvo
			VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
			VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)

		End If
		Dim VersioneRidotta As Version = VersioneRidottaDataBase_internal


		Dim spPL As New SP35(ConnectionTimeOut_internal)
		spPL.SPChiamataMiaRimuoviCondivisione350_ASYNC(NomeServer, NomeDataBase,
																	SwTestaDirittiEsecuzione, SIDOrganizzazione,
																	SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDPostazione,
																	TestoWorkinfo, SwPublic)


		ImpostaValoriDiErrore(spPL.ErroreProcedura, spPL.DescrizioneErrore, spPL.NumeroErroreProcedura)

	End Sub

#End Region
#End Region


#Region "CLASSE ClasseDocumento"
#Region "PROCEDURE DI GRUPPO"

#End Region
#End Region


#Region "CLASSE DocumentoFornitore"
#Region "PROCEDURE DI GRUPPO"
	'''<summary>Procedura che invoca automaticamente, prima la "PROC_DocumentoFornitoreCreaOModifica" 3.5.0 e se l'errore è un 
	'''500023 richiama automaticamente la "PROC_DocumentoMiaCreaOModifica" in versione 3.5.0.</summary>
	''' <param name="Server">Stringa contenente il nome del server dove è installato il database gestito dall'applicazione</param>   
	''' <param name="DataBase">Stringa contenente il nome del database gestito dall'applicazione</param>
	''' <param name="SwTestaDirittiEsecuzione">Flag che stabilisce se verificare o meno i diritti dell'utente nell'esecuzione della procedura</param>
	''' <param name="SIDOrganizzazione">GUID identificativo dell'organizzazione</param>
	''' <param name="SIDFornitore">GUID identificativo del fornitore a cui è associato il documento</param>   
	''' <param name="SIDDocumento">GUID identificativo del documento da creare o modificare (obbligatorio in creazione)</param>
	''' <param name="NomeDocumento">Stringa contenente la descrizione del documento</param>
	''' <param name="IsLink">Flag che indica se il documento è un link</param>
	''' <param name="ImageDocumento">Byte[] contente il documento</param>
	Public Sub SPDocumentoFornitoreCreaOModifica(
				ByVal Server As String, ByVal DataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDFornitore As Guid,
				ByVal SIDDocumento As Guid, ByVal NomeDocumento As String, ByVal IsLink As Boolean, ByVal ImageDocumento As Byte())


		'#### ATTENZIONE ####
		'MODIFICARE SOLO LE RIGHE SEGUENTI!!!

		If VersioneRidottaDataBase_internal Is Nothing Then
			' Se non ho la versione del database ma mi arriva soltanto il nome del server e del database,
			' la carico e la salvo
			VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
			VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)

		End If
		Dim VersioneRidotta As Version = VersioneRidottaDataBase_internal


		Dim spPL As New SP35(ConnectionTimeOut_internal)
		spPL.SPDocumentoFornitoreCreaOModifica350(Server, DataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDFornitore, SIDDocumento, NomeDocumento, IsLink, ImageDocumento)
		ImpostaValoriDiErrore(spPL.ErroreProcedura, spPL.DescrizioneErrore, spPL.NumeroErroreProcedura)

	End Sub

	'''<summary>Procedura che invoca automaticamente, prima la "PROC_DocumentoFornitoreElimina" 3.5.0 e se l'errore è un 
	'''500023 richiama automaticamente la "PROC_DocumentoMiaElimina" in versione 3.5.0.</summary>
	''' <param name="Server">Stringa contenente il nome del server dove è installato il database gestito dall'applicazione</param>   
	''' <param name="DataBase">Stringa contenente il nome del database gestito dall'applicazione</param>
	''' <param name="SwTestaDirittiEsecuzione">Flag che stabilisce se verificare o meno i diritti dell'utente nell'esecuzione della procedura</param>
	''' <param name="SIDOrganizzazione">GUID identificativo dell'organizzazione</param>
	''' <param name="SIDFornitore">GUID identificativo del fornitore a cui è associato il documento</param>   
	''' <param name="SIDDocumento">GUID identificativo del documento da eliminare</param>
	Public Sub SPDocumentoFornitoreElimina(
				ByVal Server As String, ByVal DataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDFornitore As Guid,
				ByVal SIDDocumento As Guid)


		'#### ATTENZIONE ####
		'MODIFICARE SOLO LE RIGHE SEGUENTI!!!

		If VersioneRidottaDataBase_internal Is Nothing Then
			' Se non ho la versione del database ma mi arriva soltanto il nome del server e del database,
			' la carico e la salvo
			VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
			VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)

		End If
		Dim VersioneRidotta As Version = VersioneRidottaDataBase_internal


		Dim spPL As New SP35(ConnectionTimeOut_internal)
		spPL.SPDocumentoFornitoreElimina350(Server, DataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDFornitore, SIDDocumento)
		ImpostaValoriDiErrore(spPL.ErroreProcedura, spPL.DescrizioneErrore, spPL.NumeroErroreProcedura)

	End Sub

	'''<summary>Procedura che invoca automaticamente, prima la "PROC_DocumentoFornitoreModificaNome" 3.5.0 e se l'errore è un 
	'''500023 richiama automaticamente la "PROC_DocumentoMiaModificaNome" in versione 3.5.0.</summary>
	''' <param name="Server">Stringa contenente il nome del server dove è installato il database gestito dall'applicazione</param>   
	''' <param name="DataBase">Stringa contenente il nome del database gestito dall'applicazione</param>
	''' <param name="SIDOrganizzazione">GUID identificativo dell'organizzazione</param>
	''' <param name="SIDFornitore">GUID identificativo del fornitore a cui è associato il documento</param>
	''' <param name="SIDDocumento">GUID identificativo del documento in cui modificare il nome</param>   
	''' <param name="NomeDocumento">Stringa contenente la descrizione del documento</param>
	Public Sub SPDocumentoFornitoreModificaNome(
				ByVal Server As String, ByVal DataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDFornitore As Guid,
				ByVal SIDDocumento As Guid, ByVal NomeDocumento As String)


		'#### ATTENZIONE ####
		'MODIFICARE SOLO LE RIGHE SEGUENTI!!!

		If VersioneRidottaDataBase_internal Is Nothing Then
			' Se non ho la versione del database ma mi arriva soltanto il nome del server e del database,
			' la carico e la salvo
			VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
			VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)

		End If
		Dim VersioneRidotta As Version = VersioneRidottaDataBase_internal


		Dim spPL As New SP35(ConnectionTimeOut_internal)
		spPL.SPDocumentoFornitoreModificaNome350(Server, DataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDFornitore, SIDDocumento, NomeDocumento)
		ImpostaValoriDiErrore(spPL.ErroreProcedura, spPL.DescrizioneErrore, spPL.NumeroErroreProcedura)

	End Sub

	Public Sub SPFornitoreCreaOModifica(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean,
								ByVal SIDOrganizzazione As Guid, ByVal SIDFornitore As Guid, ByVal DescrizioneFornitore As String,
								ByVal SwDisabled As Boolean, ByVal Indirizzo As String, ByVal Telefono As String, ByVal eMail As String,
								ByVal SitoWeb As String, ByVal NoteFornitore As String, ByVal DescrizioneContrattoPredefinito As String, ByVal DescrizionePrioritàPredefinita As String, ByVal DescrizioneCoperturaPredefinita As String)

		If VersioneRidottaDataBase_internal Is Nothing Then
			' Se non ho la versione del database ma mi arriva soltanto il nome del server e del database,
			' la carico e la salvo
			VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
			VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)

		End If
		Dim VersioneRidotta As Version = VersioneRidottaDataBase_internal


		' NOTA BUG: Per mantenere una compatibilità con tutti i possibili casi di DB, chiamo la SP di 30 la quale con la SP 303, controlla anche i DB all'interno del range 3.0.3 a 3.4.0
		#Region "SP 25x"
		If VersioneRidotta < New Version(3, 0, 0) Then
			' Versione database = 2.5.x
			Dim SP25 As New SP25(ConnectionTimeOut_internal)
			SP25.NuovoFornitore(NomeServer, NomeDataBase, SIDOrganizzazione, SIDFornitore, DescrizioneFornitore)
			ImpostaValoriDiErrore(SP25.ErroreProcedura, SP25.DescrizioneErrore, SP25.NumeroErroreProcedura)
			Return
		End If
		#End Region

		#Region "SP da 30 a 30.2"
		If VersioneRidotta >= New Version(3, 0, 0) AndAlso VersioneRidotta <= New Version(3, 0, 2) Then
			Dim SP30 As New SP30(ConnectionTimeOut_internal)
			SP30.SPFornitoreCreaOModifica300(NomeServer, NomeDataBase, SIDOrganizzazione, SIDFornitore, DescrizioneFornitore)
			ImpostaValoriDiErrore(SP30.ErroreProcedura, SP30.DescrizioneErrore, SP30.NumeroErroreProcedura)
			Return
		End If
		#End Region

		#Region "SP da 30.3 a 34"
		If VersioneRidotta < New Version(3, 5, 0) Then
			Dim SP30 As New SP30(ConnectionTimeOut_internal)
			SP30.SPFornitoreCreaOModifica303(NomeServer, NomeDataBase, SIDOrganizzazione, SIDFornitore, DescrizioneFornitore)
			ImpostaValoriDiErrore(SP30.ErroreProcedura, SP30.DescrizioneErrore, SP30.NumeroErroreProcedura)
			Return
		End If
		#End Region

		Dim spPL As New SP35(ConnectionTimeOut_internal)
		spPL.SPFornitoreCreaOModifica350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDFornitore, DescrizioneFornitore, SwDisabled, Indirizzo, Telefono, eMail, SitoWeb, NoteFornitore, DescrizioneContrattoPredefinito, DescrizionePrioritàPredefinita, DescrizioneCoperturaPredefinita)
		ImpostaValoriDiErrore(spPL.ErroreProcedura, spPL.DescrizioneErrore, spPL.NumeroErroreProcedura)
	End Sub

	Public Sub SPFornitoreElimina(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean,
								ByVal SIDOrganizzazione As Guid, ByVal SIDFornitore As Guid)

		If VersioneRidottaDataBase_internal Is Nothing Then
			' Se non ho la versione del database ma mi arriva soltanto il nome del server e del database,
			' la carico e la salvo
			VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
			VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)

		End If
		Dim VersioneRidotta As Version = VersioneRidottaDataBase_internal


		#Region "SP 25x"
		If VersioneRidotta < New Version(3, 0, 0) Then
			' Versione database = 2.5.x
			Dim SP25 As New SP25(ConnectionTimeOut_internal)
			SP25.EliminaFornitore(NomeServer, NomeDataBase, SIDOrganizzazione, SIDFornitore)
			ImpostaValoriDiErrore(SP25.ErroreProcedura, SP25.DescrizioneErrore, SP25.NumeroErroreProcedura)
			Return
		End If
		#End Region

		#Region "SP da 30 a 30.2"
		If VersioneRidotta >= New Version(3, 0, 0) AndAlso VersioneRidotta <= New Version(3, 0, 2) Then
			Dim SP30 As New SP30(ConnectionTimeOut_internal)
			SP30.SPFornitoreElimina300(NomeServer, NomeDataBase, SIDOrganizzazione, SIDFornitore)
			ImpostaValoriDiErrore(SP30.ErroreProcedura, SP30.DescrizioneErrore, SP30.NumeroErroreProcedura)
			Return
		End If
		#End Region

		#Region "SP da 30.3 a 34"
		If VersioneRidotta < New Version(3, 5, 0) Then
			Dim SP30 As New SP30(ConnectionTimeOut_internal)
			SP30.SPFornitoreElimina303(NomeServer, NomeDataBase, SIDOrganizzazione, SIDFornitore)
			ImpostaValoriDiErrore(SP30.ErroreProcedura, SP30.DescrizioneErrore, SP30.NumeroErroreProcedura)
			Return
		End If
		#End Region

		Dim spPL As New SP35(ConnectionTimeOut_internal)
		spPL.SPFornitoreElimina350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDFornitore)
		ImpostaValoriDiErrore(spPL.ErroreProcedura, spPL.DescrizioneErrore, spPL.NumeroErroreProcedura)
	End Sub

#End Region
#End Region

#Region "CLASSE Sconto"
#Region "PROCEDURE DI GRUPPO"

#End Region
#End Region

End Class
