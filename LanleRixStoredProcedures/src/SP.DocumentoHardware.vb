' Routes document and accessory-service operations to the stored-procedure object that matches the
' schema version of the target database. The operations are deleting or renaming documents on
' calls, creating, renaming or deleting documents on hardware items and hardware models, and
' adding or removing accessory services on calls. Each dispatcher fetches the database version
' once and caches its Major.Minor.Build form in instance fields shared with the rest of the
' partial class, then picks a branch with Select Case. After the chosen procedure runs, its error
' flag, description and number go to ImpostaValoriDiErrore, so callers read the outcome from this
' object. EseguiProcessoAScalare_SPChiamataAggiungiServizioAccessorio reads that error number
' after a first attempt to choose its follow-up call.
Partial Public Class SP

#Region " Variabili "

#End Region

#Region " Stored Procedure "

#Region " SPDocumentoChiamataElimina "

	''' <summary>
	''' Removes a document from a call, identified by organization, reference year and call number.
	''' The version ladder below is the same one used by the other seven document dispatchers in
	''' this file: SP25 below 3.0.0, SP30 for 3.0.0–3.0.1, 3.0.2, and 3.0.3 up to but excluding
	''' 3.5.0, and SP35 from 3.5.0 on. Only the SP35 branch receives SwTestaDirittiEsecuzione,
	''' SIDTipoChiamata, TestoWorkinfo and SwPublic; older schemas ignore them.
	''' </summary>
	Public Sub SPDocumentoChiamataElimina_ASYNC( _
	   ByVal NomeServer As String, _
	   ByVal NomeDataBase As String, _
	   ByVal SwTestaDirittiEsecuzione As Boolean, _
	   ByVal SIDOrganizzazione As System.Guid, _
	   ByVal SIDTipoChiamata As System.Guid, _
	   ByVal AnnoRiferimento As Short, _
	   ByVal NumeroChiamata As Integer, _
	   ByVal SIDDocumento As System.Guid, _
	   ByVal TestoWorkinfo As String, _
	   ByVal SwPublic As Boolean)
		'Versione Attuale (3.5.80)
		If VersioneRidottaDataBase_internal Is Nothing Then
			' The version is read from the database only while the cached reduced version is still
			' Nothing. Later calls on the same instance reuse it, even if they pass a different
			' server or database name, so one instance should serve one database.
			VersioneCompletaDataBase_internal = VersioneCompletaDataBase(NomeServer, NomeDataBase)
			VersioneRidottaDataBase_internal = New System.Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
		End If

		' Cases are tested top to bottom and the first match wins, so their order matters. The
		' later Case Is < 3.5.0 is correct only because 3.0.0 through 3.0.2 have already been
		' taken by the cases above it.
		Select Case VersioneRidottaDataBase_internal
#Region " 3.0 "
			' Schemas older than 3.0.0 use the SP25 procedure object, which has a differently
			' named method and no call-type, rights-check or workinfo parameters.
			Case Is < New System.Version(3, 0, 0)
				'<=3.0.0
				Dim Procedura As New SP25(ConnectionTimeOut_internal)

				' Only organization, year, call number and document identify the row here;
				' SIDTipoChiamata is not passed.
				Procedura.EliminaDocumentoDaStoricoChiamate( _
				   NomeServer, _
				   NomeDataBase, _
				   SIDOrganizzazione, _
				   AnnoRiferimento, _
				   NumeroChiamata, _
				   SIDDocumento)

				' Every branch ends by handing the procedure's error flag, description and number
				' to ImpostaValoriDiErrore, so the result is exposed through this object whichever
				' branch ran.
				ImpostaValoriDiErrore( _
				   Procedura.ErroreProcedura, _
				   Procedura.DescrizioneErrore, _
				   Procedura.NumeroErroreProcedura)

			' Case a To b is inclusive at both ends. With reduced versions, only 3.0.0 and 3.0.1
			' land here; 3.0.2 is handled separately below.
			Case New System.Version(3, 0, 0) To New System.Version(3, 0, 1)
				'3.0.00/01
				Dim Procedura As New SP30(ConnectionTimeOut_internal)

				' A new procedure object is created per call with the instance's connection
				' timeout; nothing is kept between calls.
				Procedura.SPDocumentoChiamataElimina300( _
				   NomeServer, _
				   NomeDataBase, _
				   SIDOrganizzazione, _
				   AnnoRiferimento, _
				   NumeroChiamata, _
				   SIDDocumento)

				ImpostaValoriDiErrore( _
				   Procedura.ErroreProcedura, _
				   Procedura.DescrizioneErrore, _
				   Procedura.NumeroErroreProcedura)

#End Region

#Region " 3.0.2 "
			' Exact equality works because the cached version has been cut to three parts.
			Case Is = New System.Version(3, 0, 2)
				'3.0.02
				Dim Procedura As New SP30(ConnectionTimeOut_internal)

				Procedura.SPDocumentoChiamataElimina302( _
				  NomeServer, _
				  NomeDataBase, _
				  SIDOrganizzazione, _
				  AnnoRiferimento, _
				  NumeroChiamata, _
				  SIDDocumento)

				ImpostaValoriDiErrore( _
				   Procedura.ErroreProcedura, _
				   Procedura.DescrizioneErrore, _
				   Procedura.NumeroErroreProcedura)

#End Region

#Region " 3.0.3 "
			' Catches everything from 3.0.3 up to 3.4.x. For example, 3.2.7 fails the three cases
			' above (it is not below 3.0.0, it is above 3.0.1, and it is not 3.0.2) and matches
			' here.
			Case Is < New System.Version(3, 5, 0)
				'3.0.03 ... 3.5.00
				Dim Procedura As New SP30(ConnectionTimeOut_internal)

				' From 3.0.3 on, the SP30 routine used for this operation is the _ASYNC variant;
				' the earlier SP30 branches call non-suffixed ones.
				Procedura.SPDocumentoChiamataElimina303_ASYNC( _
				  NomeServer, _
				  NomeDataBase, _
				  SIDOrganizzazione, _
				  AnnoRiferimento, _
				  NumeroChiamata, _
				  SIDDocumento)

				ImpostaValoriDiErrore( _
				   Procedura.ErroreProcedura, _
				   Procedura.DescrizioneErrore, _
				   Procedura.NumeroErroreProcedura)

#End Region

#Region " 3.5.00 "
			' Any reduced version of 3.5.0 or later arrives here, including schemas newer than any
			' listed.
			Case Else
				'Versione Attuale
				Dim Procedura As New SP35(ConnectionTimeOut_internal)

				' Only this branch forwards the rights-check switch, call type, workinfo text and
				' public flag.
				Procedura.SPDocumentoChiamataElimina350_ASYNC( _
				   NomeServer, _
				   NomeDataBase, _
				   SwTestaDirittiEsecuzione, _
				   SIDOrganizzazione, _
				   SIDTipoChiamata, _
				   AnnoRiferimento, _
				   NumeroChiamata, _
				   SIDDocumento, _
				   TestoWorkinfo, _
				   SwPublic)

				ImpostaValoriDiErrore( _
				   Procedura.ErroreProcedura, _
				   Procedura.DescrizioneErrore, _
				   Procedura.NumeroErroreProcedura)

#End Region

		End Select
	End Sub

#End Region

#Region " SPDocumentoChiamataModificaNome "

	''' <summary>
	''' Renames a document attached to a call, using the same version ladder as the delete above.
	''' NomeDocumento is passed unchanged to every branch, and the SP35 branch alone receives the
	''' rights-check switch and call type.
	''' </summary>
	Public Sub SPDocumentoChiamataModificaNome( _
	   ByVal NomeServer As String, _
	   ByVal NomeDataBase As String, _
	   ByVal SwTestaDirittiEsecuzione As Boolean, _
	   ByVal SIDOrganizzazione As System.Guid, _
	   ByVal SIDTipoChiamata As System.Guid, _
	   ByVal AnnoRiferimento As Short, _
	   ByVal NumeroChiamata As Integer, _
	   ByVal SIDDocumento As System.Guid, _
	   ByVal NomeDocumento As String)

		'Versione Attuale
		If VersioneRidottaDataBase_internal Is Nothing Then
			' The cache check and fill work as in the other dispatchers, so whichever method runs
			' first on the instance sets the version for all of them.
			VersioneCompletaDataBase_internal = VersioneCompletaDataBase(NomeServer, NomeDataBase)
			VersioneRidottaDataBase_internal = New System.Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
		End If

		' The first match wins, so 3.0.0–3.0.2 must stay above the Is < 3.5.0 case.
		Select Case VersioneRidottaDataBase_internal
#Region " 3.0 "
			Case Is < New System.Version(3, 0, 0)
				'<=3.0.0
				Dim Procedura As New SP25(ConnectionTimeOut_internal)

				Procedura.ModificaNomeDocumentoInStoricoChiamate( _
				   NomeServer, _
				   NomeDataBase, _
				   SIDOrganizzazione, _
				   AnnoRiferimento, _
				   NumeroChiamata, _
				   SIDDocumento, _
				   NomeDocumento)

				ImpostaValoriDiErrore( _
				   Procedura.ErroreProcedura, _
				   Procedura.DescrizioneErrore, _
				   Procedura.NumeroErroreProcedura)

			Case New System.Version(3, 0, 0) To New System.Version(3, 0, 1)
				'3.0.00/01
				Dim Procedura As New SP30(ConnectionTimeOut_internal)

				Procedura.SPDocumentoChiamataModificaNome300( _
				   NomeServer, _
				   NomeDataBase, _
				   SIDOrganizzazione, _
				   AnnoRiferimento, _
				   NumeroChiamata, _
				   SIDDocumento, _
				   NomeDocumento)

				ImpostaValoriDiErrore( _
				   Procedura.ErroreProcedura, _
				   Procedura.DescrizioneErrore, _
				   Procedura.NumeroErroreProcedura)

#End Region

#Region " 3.0.2 "
			Case Is = New System.Version(3, 0, 2)
				'3.0.02
				Dim Procedura As New SP30(ConnectionTimeOut_internal)

				Procedura.SPDocumentoChiamataModificaNome302( _
				  NomeServer, _
				  NomeDataBase, _
				  SIDOrganizzazione, _
				  AnnoRiferimento, _
				  NumeroChiamata, _
				  SIDDocumento, _
				  NomeDocumento)

				ImpostaValoriDiErrore( _
				   Procedura.ErroreProcedura, _
				   Procedura.DescrizioneErrore, _
				   Procedura.NumeroErroreProcedura)

#End Region

#Region " 3.0.3 "
			Case Is < New System.Version(3, 5, 0)
				'3.0.03 ... 3.5.00
				Dim Procedura As New SP30(ConnectionTimeOut_internal)

				Procedura.SPDocumentoChiamataModificaNome303( _
				  NomeServer, _
				  NomeDataBase, _
				  SIDOrganizzazione, _
				  AnnoRiferimento, _
				  NumeroChiamata, _
				  SIDDocumento, _
				  NomeDocumento)

				ImpostaValoriDiErrore( _
				   Procedura.ErroreProcedura, _
				   Procedura.DescrizioneErrore, _
				   Procedura.NumeroErroreProcedura)

#End Region

#Region " 3.5.00 "
			Case Else
				'Versione Attuale
				Dim Procedura As New SP35(ConnectionTimeOut_internal)

				' The current schema needs SIDTipoChiamata and SwTestaDirittiEsecuzione in
				' addition to the identifiers used by older schemas.
				Procedura.SPDocumentoChiamataModificaNome350( _
				   NomeServer, _
				   NomeDataBase, _
				   SwTestaDirittiEsecuzione, _
				   SIDOrganizzazione, _
				   SIDTipoChiamata, _
				   AnnoRiferimento, _
				   NumeroChiamata, _
				   SIDDocumento, _
				   NomeDocumento)

				ImpostaValoriDiErrore( _
				   Procedura.ErroreProcedura, _
				   Procedura.DescrizioneErrore, _
				   Procedura.NumeroErroreProcedura)

#End Region

		End Select
	End Sub

#End Region

#Region " SPDocumentoHardwareCreaOModifica "

	''' <summary>
	''' Creates or updates a document attached to a hardware item. The content travels as
	''' ImageDocumento and IsLink marks the entry as a link, and both are forwarded unchanged to
	''' whichever procedure the schema version selects.
	''' </summary>
	Public Sub SPDocumentoHardwareCreaOModifica( _
			   ByVal Server As String, _
			   ByVal DataBase As String, _
			   ByVal SwTestaDirittiEsecuzione As Boolean, _
			   ByVal SIDOrganizzazione As System.Guid, _
			   ByVal SIDHardware As System.Guid, _
			   ByVal SIDDocumento As System.Guid, _
			   ByVal NomeDocumento As String, _
			   ByVal IsLink As Boolean, _
			   ByVal ImageDocumento As Byte())

		'Versione Attuale (3.5.80)
		If VersioneRidottaDataBase_internal Is Nothing Then
			VersioneCompletaDataBase_internal = VersioneCompletaDataBase(Server, DataBase)
			VersioneRidottaDataBase_internal = New System.Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
		End If

		Select Case VersioneRidottaDataBase_internal
#Region " 3.0 "
			Case Is < New System.Version(3, 0, 0)
				'Versione 3.0.00
				Dim Procedura As New SP25(ConnectionTimeOut_internal)

				' The SP25 method is named as a plain insert, while the SP30 and SP35 methods are
				' named create-or-modify; the same eight values reach each of them.
				Procedura.NuovoDocumentoInHardware( _
					Server, _
					DataBase, _
					SIDOrganizzazione, _
					SIDHardware, _
					SIDDocumento, _
					NomeDocumento, _
					IsLink, _
					ImageDocumento)

				ImpostaValoriDiErrore( _
					Procedura.ErroreProcedura, _
					Procedura.DescrizioneErrore, _
					Procedura.NumeroErroreProcedura)

			Case New System.Version(3, 0, 0) To New System.Version(3, 0, 1)
				'Versione 3.0.01
				Dim Procedura As New SP30(ConnectionTimeOut_internal)

				Procedura.SPDocumentoHardwareCreaOModifica300( _
					Server, _
					DataBase, _
					SIDOrganizzazione, _
					SIDHardware, _
					SIDDocumento, _
					NomeDocumento, _
					IsLink, _
					ImageDocumento)

				ImpostaValoriDiErrore( _
					Procedura.ErroreProcedura, _
					Procedura.DescrizioneErrore, _
					Procedura.NumeroErroreProcedura)

#End Region

#Region " 3.0.2 "
			Case Is = New System.Version(3, 0, 2)
				'Versione 3.0.02
				Dim Procedura As New SP30(ConnectionTimeOut_internal)

				Procedura.SPDocumentoHardwareCreaOModifica302( _
				   Server, _
				   DataBase, _
				   SIDOrganizzazione, _
				   SIDHardware, _
				   SIDDocumento, _
				   NomeDocumento, _
				   IsLink, _
				   ImageDocumento)

				ImpostaValoriDiErrore( _
					Procedura.ErroreProcedura, _
					Procedura.DescrizioneErrore, _
					Procedura.NumeroErroreProcedura)

#End Region

#Region " 3.0.3 "
			Case Is < New System.Version(3, 5, 0)
				'3.0.03 ... 3.5.00
				Dim Procedura As New SP30(ConnectionTimeOut_internal)

				Procedura.SPDocumentoHardwareCreaOModifica303( _
				   Server, _
				   DataBase, _
				   SIDOrganizzazione, _
				   SIDHardware, _
				   SIDDocumento, _
				   NomeDocumento, _
				   IsLink, _
				   ImageDocumento)

				ImpostaValoriDiErrore( _
					Procedura.ErroreProcedura, _
					Procedura.DescrizioneErrore, _
					Procedura.NumeroErroreProcedura)

#End Region

#Region " 3.5.00 "
			Case Else
				'Versione Attuale
				Dim Procedura As New SP35(ConnectionTimeOut_internal)

				' The current schema receives SwTestaDirittiEsecuzione as well, between the
				' database name and the organization.
				Procedura.SPDocumentoHardwareCreaOModifica350( _
					Server, _
					DataBase, _
					SwTestaDirittiEsecuzione, _
					SIDOrganizzazione, _
					SIDHardware, _
					SIDDocumento, _
					NomeDocumento, _
					IsLink, _
					ImageDocumento)

				ImpostaValoriDiErrore( _
					Procedura.ErroreProcedura, _
					Procedura.DescrizioneErrore, _
					Procedura.NumeroErroreProcedura)

#End Region

		End Select
	End Sub

#End Region

#Region " SPDocumentoHardwareElimina "

	''' <summary>
	''' Deletes a document from a hardware item, identified by organization, hardware and document
	''' SIDs, following the same five-branch version ladder as the other document dispatchers.
	''' </summary>
	Public Sub SPDocumentoHardwareElimina( _
		   ByVal Server As String, _
		   ByVal DataBase As String, _
		   ByVal SwTestaDirittiEsecuzione As Boolean, _
		   ByVal SIDOrganizzazione As System.Guid, _
		   ByVal SIDHardware As System.Guid, _
		   ByVal SIDDocumento As System.Guid)

		'Versione Attuale (3.5.80)
		If VersioneRidottaDataBase_internal Is Nothing Then
			VersioneCompletaDataBase_internal = VersioneCompletaDataBase(Server, DataBase)
			VersioneRidottaDataBase_internal = New System.Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
		End If

		Select Case VersioneRidottaDataBase_internal

#Region " 3.0.0 "
			Case Is < New System.Version(3, 0, 0)
				'3.0.00
				Dim Procedura As New SP25(ConnectionTimeOut_internal)

				Procedura.EliminaDocumentoDaHardware( _
					Server, _
					DataBase, _
					SIDOrganizzazione, _
					SIDHardware, _
					SIDDocumento)

				ImpostaValoriDiErrore( _
					Procedura.ErroreProcedura, _
					Procedura.DescrizioneErrore, _
					Procedura.NumeroErroreProcedura)

			Case New System.Version(3, 0, 0) To New System.Version(3, 0, 1)
				'3.0.01
				Dim Procedura As New SP30(ConnectionTimeOut_internal)

				Procedura.SPDocumentoHardwareElimina300( _
					Server, _
					DataBase, _
					SIDOrganizzazione, _
					SIDHardware, _
					SIDDocumento)

				ImpostaValoriDiErrore( _
					Procedura.ErroreProcedura, _
					Procedura.DescrizioneErrore, _
					Procedura.NumeroErroreProcedura)

#End Region

#Region " 3.0.2 "
			Case Is = New System.Version(3, 0, 2)
				'Versione 3.0.02
				Dim Procedura As New SP30(ConnectionTimeOut_internal)

				Procedura.SPDocumentoHardwareElimina302( _
					Server, _
					DataBase, _
					SIDOrganizzazione, _
					SIDHardware, _
					SIDDocumento)

				ImpostaValoriDiErrore( _
					Procedura.ErroreProcedura, _
					Procedura.DescrizioneErrore, _
					Procedura.NumeroErroreProcedura)

#End Region

#Region " 3.0.3 "
			Case Is < New System.Version(3, 5, 0)
				'3.0.03 ... 3.5.00
				Dim Procedura As New SP30(ConnectionTimeOut_internal)

				Procedura.SPDocumentoHardwareElimina303( _
					Server, _
					DataBase, _
					SIDOrganizzazione, _
					SIDHardware, _
					SIDDocumento)

				ImpostaValoriDiErrore( _
					Procedura.ErroreProcedura, _
					Procedura.DescrizioneErrore, _
					Procedura.NumeroErroreProcedura)

#End Region

#Region " 3.5.00 "
			Case Else
				'Versione Attuale
				Dim Procedura As New SP35(ConnectionTimeOut_internal)

				' SwTestaDirittiEsecuzione takes effect only on 3.5.0 and later; older branches
				' never receive it.
				Procedura.SPDocumentoHardwareElimina350( _
					Server, _
					DataBase, _
					SwTestaDirittiEsecuzione, _
					SIDOrganizzazione, _
					SIDHardware, _
					SIDDocumento)

				ImpostaValoriDiErrore( _
					Procedura.ErroreProcedura, _
					Procedura.DescrizioneErrore, _
					Procedura.NumeroErroreProcedura)

#End Region
		End Select
	End Sub

#End Region

#Region " SPDocumentoHardwareModificaNome "

	''' <summary>
	''' Renames a document on a hardware item. The identifiers and the new name go unchanged to the
	''' procedure chosen by schema version, and the outcome is exposed through
	''' ImpostaValoriDiErrore.
	''' </summary>
	Public Sub SPDocumentoHardwareModificaNome( _
		   ByVal Server As String, _
		   ByVal DataBase As String, _
		   ByVal SwTestaDirittiEsecuzione As Boolean, _
		   ByVal SIDOrganizzazione As System.Guid, _
		   ByVal SIDHardware As System.Guid, _
		   ByVal SIDDocumento As System.Guid, _
		   ByVal NomeDocumento As String)

		'Versione Attuale (3.5.80)
		If VersioneRidottaDataBase_internal Is Nothing Then
			VersioneCompletaDataBase_internal = VersioneCompletaDataBase(Server, DataBase)
			VersioneRidottaDataBase_internal = New System.Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
		End If

		Select Case VersioneRidottaDataBase_internal

#Region " 3.0.0 "
			Case Is < New System.Version(3, 0, 0)
				'Versione 3.0.00
				Dim Procedura As New SP25(ConnectionTimeOut_internal)

				Procedura.ModificaNomeDocumentoInHardware( _
					Server, _
					DataBase, _
					SIDOrganizzazione, _
					SIDHardware, _
					SIDDocumento, _
					NomeDocumento)

				ImpostaValoriDiErrore( _
					Procedura.ErroreProcedura, _
					Procedura.DescrizioneErrore, _
					Procedura.NumeroErroreProcedura)

			Case New System.Version(3, 0, 0) To New System.Version(3, 0, 1)
				'3.0.01
				Dim Procedura As New SP30(ConnectionTimeOut_internal)

				Procedura.SPDocumentoHardwareModificaNome300( _
					Server, _
					DataBase, _
					SIDOrganizzazione, _
					SIDHardware, _
					SIDDocumento, _
					NomeDocumento)

				ImpostaValoriDiErrore( _
					Procedura.ErroreProcedura, _
					Procedura.DescrizioneErrore, _
					Procedura.NumeroErroreProcedura)

#End Region

#Region " 3.0.2 "
			Case Is = New System.Version(3, 0, 2)
				'Versione 3.0.02
				Dim Procedura As New SP30(ConnectionTimeOut_internal)

				Procedura.SPDocumentoHardwareModificaNome302( _
					Server, _
					DataBase, _
					SIDOrganizzazione, _
					SIDHardware, _
					SIDDocumento, _
					NomeDocumento)

				ImpostaValoriDiErrore( _
					Procedura.ErroreProcedura, _
					Procedura.DescrizioneErrore, _
					Procedura.NumeroErroreProcedura)

#End Region

#Region " 3.0.3 "
			Case Is < New System.Version(3, 5, 0)
				'3.0.03 ... 3.5.00
				Dim Procedura As New SP30(ConnectionTimeOut_internal)

				Procedura.SPDocumentoHardwareModificaNome303( _
					Server, _
					DataBase, _
					SIDOrganizzazione, _
					SIDHardware, _
					SIDDocumento, _
					NomeDocumento)

				ImpostaValoriDiErrore( _
					Procedura.ErroreProcedura, _
					Procedura.DescrizioneErrore, _
					Procedura.NumeroErroreProcedura)

#End Region

#Region " 3.5.00 "
			Case Else
				'Versione Attuale
				Dim Procedura As New SP35(ConnectionTimeOut_internal)

				Procedura.SPDocumentoHardwareModificaNome350( _
					Server, _
					DataBase, _
					SwTestaDirittiEsecuzione, _
					SIDOrganizzazione, _
					SIDHardware, _
					SIDDocumento, _
					NomeDocumento)

				ImpostaValoriDiErrore( _
					Procedura.ErroreProcedura, _
					Procedura.DescrizioneErrore, _
					Procedura.NumeroErroreProcedura)

#End Region
		End Select
	End Sub

#End Region

#Region " SPDocumentoModelloHardwareCreaOModifica "

	''' <summary>
	''' Creates or updates a document attached to a hardware model, using the same version ladder as
	''' the hardware-item variant. A model is addressed by four SIDs (organization, hardware type,
	''' producer, model), and all four, plus the document data, are forwarded in that order to every
	''' branch.
	''' </summary>
	Public Sub SPDocumentoModelloHardwareCreaOModifica( _
			   ByVal Server As String, _
			   ByVal DataBase As String, _
			   ByVal SwTestaDirittiEsecuzione As Boolean, _
			   ByVal SIDOrganizzazione As System.Guid, _
			   ByVal SIDTipoHardware As System.Guid, _
			   ByVal SIDProduttoreHardware As System.Guid, _
			   ByVal SIDModelloHardware As System.Guid, _
			   ByVal SIDDocumento As System.Guid, _
			   ByVal NomeDocumento As String, _
			   ByVal IsLink As Boolean, _
			   ByVal ImageDocumento As Byte())

		'Versione Attuale (3.5.61)
		If VersioneRidottaDataBase_internal Is Nothing Then
			VersioneCompletaDataBase_internal = VersioneCompletaDataBase(Server, DataBase)
			VersioneRidottaDataBase_internal = New System.Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
		End If

		Select Case VersioneRidottaDataBase_internal
#Region " 3.0.0 "
			Case Is < New System.Version(3, 0, 0)
				'Versione 3.0.00
				Dim Procedura As New SP25(ConnectionTimeOut_internal)

				' Argument order matters here because the four model-identifying SIDs share one
				' type; swapping two would still compile.
				Procedura.NuovoDocumentoInModelloHardware( _
					Server, _
					DataBase, _
					SIDOrganizzazione, _
					SIDTipoHardware, _
					SIDProduttoreHardware, _
					SIDModelloHardware, _
					SIDDocumento, _
					NomeDocumento, _
					IsLink, _
					ImageDocumento)

				ImpostaValoriDiErrore( _
					Procedura.ErroreProcedura, _
					Procedura.DescrizioneErrore, _
					Procedura.NumeroErroreProcedura)

			Case New System.Version(3, 0, 0) To New System.Version(3, 0, 1)
				'Versione 3.0.01
				Dim Procedura As New SP30(ConnectionTimeOut_internal)

				Procedura.SPDocumentoModelloHardwareCreaOModifica300( _
					Server, _
					DataBase, _
					SIDOrganizzazione, _
					SIDTipoHardware, _
					SIDProduttoreHardware, _
					SIDModelloHardware, _
					SIDDocumento, _
					NomeDocumento, _
					IsLink, _
					ImageDocumento)

				ImpostaValoriDiErrore( _
					Procedura.ErroreProcedura, _
					Procedura.DescrizioneErrore, _
					Procedura.NumeroErroreProcedura)

#End Region

#Region " 3.0.2 "
			Case Is = New System.Version(3, 0, 2)
				'Versione 3.0.02
				Dim Procedura As New SP30(ConnectionTimeOut_internal)

				Procedura.SPDocumentoModelloHardwareCreaOModifica302( _
					Server, _
					DataBase, _
					SIDOrganizzazione, _
					SIDTipoHardware, _
					SIDProduttoreHardware, _
					SIDModelloHardware, _
					SIDDocumento, _
					NomeDocumento, _
					IsLink, _
					ImageDocumento)

				ImpostaValoriDiErrore( _
					Procedura.ErroreProcedura, _
					Procedura.DescrizioneErrore, _
					Procedura.NumeroErroreProcedura)

#End Region

#Region " 3.0.3 "
			Case Is < New System.Version(3, 5, 0)
				'3.0.03 ... 3.5.00
				Dim Procedura As New SP30(ConnectionTimeOut_internal)

				Procedura.SPDocumentoModelloHardwareCreaOModifica303( _
					Server, _
					DataBase, _
					SIDOrganizzazione, _
					SIDTipoHardware, _
					SIDProduttoreHardware, _
					SIDModelloHardware, _
					SIDDocumento, _
					NomeDocumento, _
					IsLink, _
					ImageDocumento)

				ImpostaValoriDiErrore( _
					Procedura.ErroreProcedura, _
					Procedura.DescrizioneErrore, _
					Procedura.NumeroErroreProcedura)

#End Region

#Region " 3.5.00 "
			Case Else
				'Versione Attuale
				Dim Procedura As New SP35(ConnectionTimeOut_internal)

				' Same arguments as the older branches, with the rights-check switch inserted
				' after the database name.
				Procedura.SPDocumentoModelloHardwareCreaOModifica350( _
					Server, _
					DataBase, _
					SwTestaDirittiEsecuzione, _
					SIDOrganizzazione, _
					SIDTipoHardware, _
					SIDProduttoreHardware, _
					SIDModelloHardware, _
					SIDDocumento, _
					NomeDocumento, _
					IsLink, _
					ImageDocumento)

				ImpostaValoriDiErrore( _
					Procedura.ErroreProcedura, _
					Procedura.DescrizioneErrore, _
					Procedura.NumeroErroreProcedura)

#End Region
		End Select
	End Sub

#End Region

#Region " SPDocumentoModelloHardwareElimina "

	''' <summary>
	''' Deletes a document from a hardware model, addressed by the same four SIDs as the create
	''' routine. Apart from the method names, the branches differ only in the SP35 call taking the
	''' rights-check switch.
	''' </summary>
	Public Sub SPDocumentoModelloHardwareElimina( _
			ByVal Server As String, _
			ByVal DataBase As String, _
			ByVal SwTestaDirittiEsecuzione As Boolean, _
			ByVal SIDOrganizzazione As System.Guid, _
			ByVal SIDTipoHardware As System.Guid, _
			ByVal SIDProduttoreHardware As System.Guid, _
			ByVal SIDModelloHardware As System.Guid, _
			ByVal SIDDocumento As System.Guid)

		'Versione Attuale (3.5.80)
		If VersioneRidottaDataBase_internal Is Nothing Then
			VersioneCompletaDataBase_internal = VersioneCompletaDataBase(Server, DataBase)
			VersioneRidottaDataBase_internal = New System.Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
		End If

		Select Case VersioneRidottaDataBase_internal
#Region " 3.0.0 "
			Case Is < New System.Version(3, 0, 0)
				'<=3.0.00
				Dim Procedura As New SP25(ConnectionTimeOut_internal)

				Procedura.EliminaDocumentoDaModelloHardware( _
					Server, _
					DataBase, _
					SIDOrganizzazione, _
					SIDTipoHardware, _
					SIDProduttoreHardware, _
					SIDModelloHardware, _
					SIDDocumento)

				ImpostaValoriDiErrore( _
					Procedura.ErroreProcedura, _
					Procedura.DescrizioneErrore, _
					Procedura.NumeroErroreProcedura)

			Case New System.Version(3, 0, 0) To New System.Version(3, 0, 1)
				'3.0.00/01
				Dim Procedura As New SP30(ConnectionTimeOut_internal)

				Procedura.SPDocumentoModelloHardwareElimina300( _
					Server, _
					DataBase, _
					SIDOrganizzazione, _
					SIDTipoHardware, _
					SIDProduttoreHardware, _
					SIDModelloHardware, _
					SIDDocumento)

				ImpostaValoriDiErrore( _
					Procedura.ErroreProcedura, _
					Procedura.DescrizioneErrore, _
					Procedura.NumeroErroreProcedura)

#End Region

#Region " 3.0.2 "
			Case Is = New System.Version(3, 0, 2)
				'3.0.02
				Dim Procedura As New SP30(ConnectionTimeOut_internal)

				Procedura.SPDocumentoModelloHardwareElimina302( _
					Server, _
					DataBase, _
					SIDOrganizzazione, _
					SIDTipoHardware, _
					SIDProduttoreHardware, _
					SIDModelloHardware, _
					SIDDocumento)

				ImpostaValoriDiErrore( _
					Procedura.ErroreProcedura, _
					Procedura.DescrizioneErrore, _
					Procedura.NumeroErroreProcedura)

#End Region

#Region " 3.0.3 "
			Case Is < New System.Version(3, 5, 0)
				'3.0.03 ... 3.5.00
				Dim Procedura As New SP30(ConnectionTimeOut_internal)

				Procedura.SPDocumentoModelloHardwareElimina303( _
					Server, _
					DataBase, _
					SIDOrganizzazione, _
					SIDTipoHardware, _
					SIDProduttoreHardware, _
					SIDModelloHardware, _
					SIDDocumento)

				ImpostaValoriDiErrore( _
					Procedura.ErroreProcedura, _
					Procedura.DescrizioneErrore, _
					Procedura.NumeroErroreProcedura)

#End Region


#Region " 3.5.00 "
			Case Else
				'Versione Attuale
				Dim Procedura As New SP35(ConnectionTimeOut_internal)

				' This branch is chosen for any reduced version not caught by the four cases
				' above.
				Procedura.SPDocumentoModelloHardwareElimina350( _
					Server, _
					DataBase, _
					SwTestaDirittiEsecuzione, _
					SIDOrganizzazione, _
					SIDTipoHardware, _
					SIDProduttoreHardware, _
					SIDModelloHardware, _
					SIDDocumento)

				ImpostaValoriDiErrore( _
					Procedura.ErroreProcedura, _
					Procedura.DescrizioneErrore, _
					Procedura.NumeroErroreProcedura)

#End Region

		End Select
	End Sub

#End Region

#Region " SPDocumentoModelloHardwareModificaNome "

	''' <summary>
	''' Renames a document on a hardware model. It follows the same ladder and argument layout as
	''' the model delete, with NomeDocumento appended last.
	''' </summary>
	Public Sub SPDocumentoModelloHardwareModificaNome( _
			ByVal Server As String, _
			ByVal DataBase As String, _
			ByVal SwTestaDirittiEsecuzione As Boolean, _
			ByVal SIDOrganizzazione As System.Guid, _
			ByVal SIDTipoHardware As System.Guid, _
			ByVal SIDProduttoreHardware As System.Guid, _
			ByVal SIDModelloHardware As System.Guid, _
			ByVal SIDDocumento As System.Guid, _
			ByVal NomeDocumento As String)

		'Versione Attuale (3.5.80)
		If VersioneRidottaDataBase_internal Is Nothing Then
			VersioneCompletaDataBase_internal = VersioneCompletaDataBase(Server, DataBase)
			VersioneRidottaDataBase_internal = New System.Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
		End If

		Select Case VersioneRidottaDataBase_internal
#Region " 3.0.0 "
			Case Is < New System.Version(3, 0, 0)
				'3.0.00
				Dim Procedura As New SP25(ConnectionTimeOut_internal)

				Procedura.ModificaNomeDocumentoInModelloHardware( _
					Server, _
					DataBase, _
					SIDOrganizzazione, _
					SIDTipoHardware, _
					SIDProduttoreHardware, _
					SIDModelloHardware, _
					SIDDocumento, _
					NomeDocumento)

				ImpostaValoriDiErrore( _
					Procedura.ErroreProcedura, _
					Procedura.DescrizioneErrore, _
					Procedura.NumeroErroreProcedura)

			Case New System.Version(3, 0, 0) To New System.Version(3, 0, 1)
				'3.0.01
				Dim Procedura As New SP30(ConnectionTimeOut_internal)

				Procedura.SPDocumentoModelloHardwareModificaNome300( _
					Server, _
					DataBase, _
					SIDOrganizzazione, _
					SIDTipoHardware, _
					SIDProduttoreHardware, _
					SIDModelloHardware, _
					SIDDocumento, _
					NomeDocumento)

				ImpostaValoriDiErrore( _
					Procedura.ErroreProcedura, _
					Procedura.DescrizioneErrore, _
					Procedura.NumeroErroreProcedura)

#End Region

#Region " 3.0.2 "
			Case Is = New System.Version(3, 0, 2)
				'3.0.02
				Dim Procedura As New SP30(ConnectionTimeOut_internal)

				Procedura.SPDocumentoModelloHardwareModificaNome302( _
					Server, _
					DataBase, _
					SIDOrganizzazione, _
					SIDTipoHardware, _
					SIDProduttoreHardware, _
					SIDModelloHardware, _
					SIDDocumento, _
					NomeDocumento)

				ImpostaValoriDiErrore( _
					Procedura.ErroreProcedura, _
					Procedura.DescrizioneErrore, _
					Procedura.NumeroErroreProcedura)

#End Region

#Region " 3.0.3 "
			Case Is < New System.Version(3, 5, 0)
				'3.0.03 ... 3.5.00
				Dim Procedura As New SP30(ConnectionTimeOut_internal)

				Procedura.SPDocumentoModelloHardwareModificaNome303( _
					Server, _
					DataBase, _
					SIDOrganizzazione, _
					SIDTipoHardware, _
					SIDProduttoreHardware, _
					SIDModelloHardware, _
					SIDDocumento, _
					NomeDocumento)

				ImpostaValoriDiErrore( _
					Procedura.ErroreProcedura, _
					Procedura.DescrizioneErrore, _
					Procedura.NumeroErroreProcedura)

#End Region

#Region " 3.5.0 "
			Case Else
				'Versione Attuale
				Dim Procedura As New SP35(ConnectionTimeOut_internal)

				' Only the current schema gets SwTestaDirittiEsecuzione; on older databases the
				' rights check is not requested by this code.
				Procedura.SPDocumentoModelloHardwareModificaNome350( _
					Server, _
					DataBase, _
					SwTestaDirittiEsecuzione, _
					SIDOrganizzazione, _
					SIDTipoHardware, _
					SIDProduttoreHardware, _
					SIDModelloHardware, _
					SIDDocumento, _
					NomeDocumento)

				ImpostaValoriDiErrore( _
					Procedura.ErroreProcedura, _
					Procedura.DescrizioneErrore, _
					Procedura.NumeroErroreProcedura)

#End Region

		End Select
	End Sub

#End Region

#Region " SPServizioAccessorioAggiungi "

	''' <summary>
	''' Adds an accessory service to a call. Unlike the document dispatchers, this ladder has three
	''' cases and no Case Else. For a reduced version of 3.5.0 or later no case matches, no
	''' procedure runs and ImpostaValoriDiErrore is not called from here. SwTestaDirittiEsecuzione
	''' and SIDTipoChiamata are accepted but never forwarded.
	''' </summary>
	Public Sub SPServizioAccessorioAggiungi( _
		ByVal NomeServer As String, _
		ByVal NomeDataBase As String, _
		ByVal SwTestaDirittiEsecuzione As Boolean, _
		ByVal SIDOrganizzazione As System.Guid, _
		ByVal SIDTipoChiamata As System.Guid, _
		ByVal AnnoRiferimento As Short, _
		ByVal NumeroChiamata As Integer, _
		ByVal SIDServizioAccessorio As System.Guid)
		'Versione Attuale (3.4.209)
		If VersioneRidottaDataBase_internal Is Nothing Then
			VersioneCompletaDataBase_internal = VersioneCompletaDataBase(NomeServer, NomeDataBase)
			VersioneRidottaDataBase_internal = New System.Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
		End If

		Select Case VersioneRidottaDataBase_internal
#Region " 3.0 "
			Case Is < New System.Version(3, 0, 0)
				'<=3.0.0
				Dim Procedura As New SP25(ConnectionTimeOut_internal)

				Procedura.AggiungiServizioAccessorioAChiamata( _
				   NomeServer, _
				   NomeDataBase, _
				   SIDOrganizzazione, _
				   AnnoRiferimento, _
				   NumeroChiamata, _
				   SIDServizioAccessorio)

				ImpostaValoriDiErrore( _
				   Procedura.ErroreProcedura, _
				   Procedura.DescrizioneErrore, _
				   Procedura.NumeroErroreProcedura)

			' This range includes 3.0.2, so 3.0.0, 3.0.1 and 3.0.2 all use the 300 routine; there
			' is no separate 3.0.2 case for accessory services.
			Case New System.Version(3, 0, 0) To New System.Version(3, 0, 2)
				'3.0.00/01/02
				Dim Procedura As New SP30(ConnectionTimeOut_internal)

				Procedura.SPServizioAccessorioAggiungi300( _
				   NomeServer, _
				   NomeDataBase, _
				   SIDOrganizzazione, _
				   AnnoRiferimento, _
				   NumeroChiamata, _
				   SIDServizioAccessorio)

				ImpostaValoriDiErrore( _
					Procedura.ErroreProcedura, _
					Procedura.DescrizioneErrore, _
					Procedura.NumeroErroreProcedura)
#End Region

#Region " 3.0.3 "
			' Covers 3.0.3 up to but excluding 3.5.0; for example, 3.4.9 lands here and 3.5.0
			' matches nothing.
			Case Is < New System.Version(3, 5, 0)
				'3.0.03 ... 3.5.00
				Dim Procedura As New SP30(ConnectionTimeOut_internal)

				Procedura.SPServizioAccessorioAggiungi303( _
				   NomeServer, _
				   NomeDataBase, _
				   SIDOrganizzazione, _
				   AnnoRiferimento, _
				   NumeroChiamata, _
				   SIDServizioAccessorio)

				ImpostaValoriDiErrore( _
					Procedura.ErroreProcedura, _
					Procedura.DescrizioneErrore, _
					Procedura.NumeroErroreProcedura)
#End Region
		End Select
	End Sub

#End Region

#Region " SPServizioAccessorioRimuovi "

	''' <summary>
	''' Removes an accessory service from a call, mirroring the add routine. It uses the same three
	''' cases and no Case Else, so on 3.5.0 or later it does nothing. The rights-check switch and
	''' call type are unused.
	''' </summary>
	Public Sub SPServizioAccessorioRimuovi( _
		ByVal NomeServer As String, _
		ByVal NomeDataBase As String, _
		ByVal SwTestaDirittiEsecuzione As Boolean, _
		ByVal SIDOrganizzazione As System.Guid, _
		ByVal SIDTipoChiamata As System.Guid, _
		ByVal AnnoRiferimento As Short, _
		ByVal NumeroChiamata As Integer, _
		ByVal SIDServizioAccessorio As System.Guid)

		'Versione Attuale (3.4.209)
		If VersioneRidottaDataBase_internal Is Nothing Then
			VersioneCompletaDataBase_internal = VersioneCompletaDataBase(NomeServer, NomeDataBase)
			VersioneRidottaDataBase_internal = New System.Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
		End If

		Select Case VersioneRidottaDataBase_internal
#Region " 3.0 "
			Case Is < New System.Version(3, 0, 0)
				'<=3.0.0
				Dim Procedura As New SP25(ConnectionTimeOut_internal)

				Procedura.RimuoviServizioAccessorioDaChiamata( _
				   NomeServer, _
				   NomeDataBase, _
				   SIDOrganizzazione, _
				   AnnoRiferimento, _
				   NumeroChiamata, _
				   SIDServizioAccessorio)

				ImpostaValoriDiErrore( _
				   Procedura.ErroreProcedura, _
				   Procedura.DescrizioneErrore, _
				   Procedura.NumeroErroreProcedura)


			' The inclusive range again takes 3.0.2 into the 300 routine.
			Case New System.Version(3, 0, 0) To New System.Version(3, 0, 2)
				'3.0.00/01/02
				Dim Procedura As New SP30(ConnectionTimeOut_internal)

				Procedura.SPServizioAccessorioRimuovi300( _
				   NomeServer, _
				   NomeDataBase, _
				   SIDOrganizzazione, _
				   AnnoRiferimento, _
				   NumeroChiamata, _
				   SIDServizioAccessorio)

				ImpostaValoriDiErrore( _
					Procedura.ErroreProcedura, _
					Procedura.DescrizioneErrore, _
					Procedura.NumeroErroreProcedura)
#End Region

#Region " 3.0.3 "
			Case Is < New System.Version(3, 5, 0)
				'3.0.03 ... 3.5.00
				Dim Procedura As New SP30(ConnectionTimeOut_internal)

				Procedura.SPServizioAccessorioRimuovi303( _
				   NomeServer, _
				   NomeDataBase, _
				   SIDOrganizzazione, _
				   AnnoRiferimento, _
				   NumeroChiamata, _
				   SIDServizioAccessorio)

				ImpostaValoriDiErrore( _
					Procedura.ErroreProcedura, _
					Procedura.DescrizioneErrore, _
					Procedura.NumeroErroreProcedura)
#End Region
		End Select
	End Sub

#End Region

#Region " SPChiamataAggiungiServizioAccessorio "

	''' <summary>
	''' Adds an accessory service in two steps. First it tries SPChiamataAggiungiServizioAccessorio
	''' with the rights check on, then it reads the error number left on this object. Error 23 leads
	''' to a retry of the same operation with the rights check off. Every other outcome, including
	''' success, leads to SPChiamataMiaAggiungiServizioAccessorio with the rights check off. Because
	''' the decision reads Me.NumeroErroreProcedura, it depends on the first call updating this
	''' object's error state.
	''' </summary>
	Public Sub EseguiProcessoAScalare_SPChiamataAggiungiServizioAccessorio( _
	   ByVal NomeServer As String, _
	   ByVal NomeDataBase As String, _
	   ByVal SIDOrganizzazione As System.Guid, _
	   ByVal SIDTipoChiamata As System.Guid, _
	   ByVal AnnoRiferimento As Short, _
	   ByVal NumeroChiamata As Integer, _
	   ByVal SIDServizioAccessorio As System.Guid, _
	   ByVal TestoWorkinfo As String, _
	   ByVal SwPublic As Boolean)

		' First attempt, with SwTestaDirittiEsecuzione forced to True whatever the caller wants.
		SPChiamataAggiungiServizioAccessorio(NomeServer, NomeDataBase, True, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDServizioAccessorio, TestoWorkinfo, SwPublic)

		' Only the number is compared, not ErroreProcedura. Any other error number falls through
		' to the Else branch in the same way as success.
		If (Me.NumeroErroreProcedura = 23) Then 'ERR_SPCHIAMATAAGGIUNGISERVIZIOACCESSORIO_023_ACCESSO_RISORSA_6811_NON_CONSENTITO
			' The retry passes the same arguments with the rights check switched off, and its own
			' outcome replaces the error state set by the first attempt.
			SPChiamataAggiungiServizioAccessorio(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione:=False, SIDOrganizzazione:=SIDOrganizzazione, SIDTipoChiamata:=SIDTipoChiamata, AnnoRiferimento:=AnnoRiferimento, NumeroChiamata:=NumeroChiamata, SIDServizioAccessorio:=SIDServizioAccessorio, TestoWorkinfo:=TestoWorkinfo, SwPublic:=SwPublic)
		Else
			' Reached after any first result other than 23. The call goes to the 'Mia' variant
			' with the rights check off, and its result is what the caller finally sees.
			SPChiamataMiaAggiungiServizioAccessorio(NomeServer, NomeDataBase, False, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDServizioAccessorio, TestoWorkinfo, SwPublic)
		End If

	End Sub

	''' <summary>
	''' Adds an accessory service to a call with workinfo text and a public flag. Unlike
	''' SPServizioAccessorioAggiungi, it always uses the SP35 procedure.
	''' </summary>
	Public Sub SPChiamataAggiungiServizioAccessorio( _
		ByVal NomeServer As String, _
		ByVal NomeDataBase As String, _
		ByVal SwTestaDirittiEsecuzione As Boolean, _
		ByVal SIDOrganizzazione As System.Guid, _
		ByVal SIDTipoChiamata As System.Guid, _
		ByVal AnnoRiferimento As Short, _
		ByVal NumeroChiamata As Integer, _
		ByVal SIDServizioAccessorio As System.Guid, _
		ByVal TestoWorkinfo As String, _
		ByVal SwPublic As Boolean)
		'Versione Attuale (3.4.209)
		If VersioneRidottaDataBase_internal Is Nothing Then
			' The version is still read and cached even though no branch below depends on it, so
			' later dispatchers on this instance find it ready.
			VersioneCompletaDataBase_internal = VersioneCompletaDataBase(NomeServer, NomeDataBase)
			VersioneRidottaDataBase_internal = New System.Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
		End If

		' The Select has only Case Else, so every reduced version, including ones below 3.5.0,
		' goes to the 350 routine.
		Select Case VersioneRidottaDataBase_internal
#Region " 3.5.00 "
			Case Else
				'Versione Attuale
				Dim Procedura As New SP35(ConnectionTimeOut_internal)

				Procedura.SPChiamataAggiungiServizioAccessorio350( _
				   NomeServer, _
				   NomeDataBase, _
				   SwTestaDirittiEsecuzione, _
				   SIDOrganizzazione, _
				   SIDTipoChiamata, _
				   AnnoRiferimento, _
				   NumeroChiamata, _
				   SIDServizioAccessorio, _
				   TestoWorkinfo, _
				   SwPublic)

				' The error number set here is the one
				' EseguiProcessoAScalare_SPChiamataAggiungiServizioAccessorio compares against 23.
				ImpostaValoriDiErrore( _
				   Procedura.ErroreProcedura, _
				   Procedura.DescrizioneErrore, _
				   Procedura.NumeroErroreProcedura)

#End Region

		End Select
	End Sub

#End Region

#End Region

End Class
