' Looks up descriptions and related text for IDs already stored in the form's fields, and does
' each lookup at most once. Each public Sub guards one lookup with its own boolean field, sets
' that field to True, and then calls a reader with the connection settings held by the form:
' server, database, timeout, organisation SID, and for some readers the database version. The
' prefixes HO, HOO, WS, WSM, ES, ESO and ST each have their own ID, description and flag fields,
' so one reader serves several prefixes without sharing results. Nothing in this file sets a flag
' back to False, so the ID fields must be filled before a method's first call. The two ST
' call-code methods read each other's flags, and the order in which they run decides the format of
' the call code.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures.StoredProcedures
Imports LanleRix.MessaggiAllUtente.UtilitaMessaggi
Imports LanleRix.ModuliComuni.Utilita
Imports LanleRix.ModuliComuni.CostantiGlobali
Imports LanleRix.ModuliComuni.UtilitaModuliComuni
Imports LanleRix.ModuliStampa.FunzioniComuniPerLaStampa
Imports LanleRix.ModuliStampa.FunzioniComuniPerLeDate
Imports LanleRix.ModuliStampa.GestioneFileSuDisco
Imports LanleRix.ModuliStampa.GestioneFirme
Imports LanleRix.ModuliStampa.RegistryPerModuliEXE
Imports LanleRix.ModuliStampa.UtilitaModuliStampa
Imports LanleRix.ModuliStampa.UtilitaSharePoint

Partial Public Class FormAnteprimaDiStampa
    Inherits System.Windows.Forms.Form

#Region " Routine Varie "

	'''' <summary>
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' Routine di recupero dati iniziali
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' </summary>
	Public Sub RecuperaDatiIniziali_HOO_Rooms()
		' The flag is tested here and set to True on the next line, before the reader runs. As
		' long as the flag stays True, the reader is reached at most once. If the reader raises an
		' exception, the flag is already True, so later calls will not try the read again.
		If HOO_SwDatiCaricati_Rooms_internal = False Then
			HOO_SwDatiCaricati_Rooms_internal = True

			' The room is keyed by the full HOO chain of area, site, building, floor and room IDs,
			' so all five must be set before this runs. The database version is passed as well.
			' The last two arguments, HOO_DescrizioneRoom_internal and
			' HOO_SIDPostazioneProprietario_internal, are never assigned in this file, so whatever
			' they hold afterwards comes from the reader.
			Call LeggiDescrizioneRoom(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, VersioneDatabase_internal, SIDOrganizzazione_internal, _
									  HOO_SIDArea_internal, HOO_SIDSito_internal, HOO_SIDBuilding_internal, HOO_SIDPiano_internal, HOO_SIDRoom_internal, _
									  HOO_DescrizioneRoom_internal, HOO_SIDPostazioneProprietario_internal)
		End If
	End Sub

	'''' <summary>
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' Routine di recupero dati iniziali
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' </summary>
	Public Sub RecuperaDatiIniziali_HO_CentriCosto()
		' The HO cost-centre flag is separate from the WS, WSM, HOO, ES and ESO cost-centre flags.
		' All of these call the same reader, each with its own fields, so loading one prefix never
		' marks another as loaded.
		If HO_SwDatiCaricati_CentriCosto_internal = False Then
			HO_SwDatiCaricati_CentriCosto_internal = True

			' This is the top of the cost-centre chain, so the HO cost-centre ID is the only key.
			' Unlike the room and supplier readers, this reader gets no database version.
			Call LeggiDescrizioneCentroCosto(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, _
											 HO_SIDCentroCosto_internal, HO_DescrizioneCentroCosto_internal)
		End If
	End Sub

	'''' <summary>
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' Routine di recupero dati iniziali
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' </summary>
	Public Sub RecuperaDatiIniziali_HO_CentriSubCosto()
		' Each level of the chain reads on its own, so this does not require
		' RecuperaDatiIniziali_HO_CentriCosto to have run first. It does require
		' HO_SIDCentroCosto_internal to be valid.
		If HO_SwDatiCaricati_CentriSubCosto_internal = False Then
			HO_SwDatiCaricati_CentriSubCosto_internal = True

			' The sub level is keyed by parent then child. With cost centre 4 and sub 2, the
			' reader receives 4, 2 and then the description field. The arguments are positional,
			' so swapping the two IDs passes the wrong values to the reader.
			Call LeggiDescrizioneCentroSubCosto(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, _
												HO_SIDCentroCosto_internal, HO_SIDCentroSubCosto_internal, HO_DescrizioneCentroSubCosto_internal)
		End If
	End Sub

	'''' <summary>
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' Routine di recupero dati iniziali
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' </summary>
	Public Sub RecuperaDatiIniziali_HO_CentriSubSubCosto()
		' This is the third and deepest cost-centre level for HO. It has its own flag, so loading
		' the upper levels never loads this one.
		If HO_SwDatiCaricati_CentriSubSubCosto_internal = False Then
			HO_SwDatiCaricati_CentriSubSubCosto_internal = True

			' The three keys go from top to bottom. With cost centre 4, sub 2 and sub-sub 9, the
			' reader gets 4, 2, 9 and then HO_DescrizioneCentroSubSubCosto_internal. A wrong
			' parent ID is passed along as given and is not checked here.
			Call LeggiDescrizioneCentroSubSubCosto(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, _
												   HO_SIDCentroCosto_internal, HO_SIDCentroSubCosto_internal, HO_SIDCentroSubSubCosto_internal, HO_DescrizioneCentroSubSubCosto_internal)
		End If
	End Sub

	'''' <summary>
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' Routine di recupero dati iniziali
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' </summary>
	Public Sub RecuperaDatiIniziali_HO_Fornitori_Acquisto()
		' One flag covers all six output fields of this supplier read. They are refreshed together
		' on the first call, and none of them are refreshed on later calls.
		If HO_SwDatiCaricati_Fornitori_Acquisto_internal = False Then
			HO_SwDatiCaricati_Fornitori_Acquisto_internal = True

			' The supplier reader takes the database version in addition to the organisation.
			' HO_SIDFornitoreAcquisto_internal is its only key, and the trailing description,
			' address, phone, email, website and notes fields are not assigned anywhere else in
			' this file.
			Call LeggiDescrizioneFornitore(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, VersioneDatabase_internal, SIDOrganizzazione_internal, _
										   HO_SIDFornitoreAcquisto_internal, HO_DescrizioneFornitoreAcquisto_internal, HO_IndirizzoFornitoreAcquisto_internal, HO_TelefonoFornitoreAcquisto_internal, _
										   HO_EmailFornitoreAcquisto_internal, HO_SitoWebFornitoreAcquisto_internal, HO_NoteFornitoreAcquisto_internal)
		End If
	End Sub

	'''' <summary>
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' Routine di recupero dati iniziali
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' </summary>
	Public Sub RecuperaDatiIniziali_HO_TipiFlag1Hardware()
		' Each of the three HO hardware flag types has its own flag and its own reader. Loading
		' type 1 leaves types 2 and 3 untouched.
		If HO_SwDatiCaricati_TipiFlag1Hardware_internal = False Then
			HO_SwDatiCaricati_TipiFlag1Hardware_internal = True

			' The only key is HO_SIDFlag1Hardware_internal. The result is meant for
			' HO_DescrizioneFlag1Hardware_internal.
			Call LeggiDescrizioneFlag1Hardware(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, _
											   HO_SIDFlag1Hardware_internal, HO_DescrizioneFlag1Hardware_internal)
		End If
	End Sub

	'''' <summary>
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' Routine di recupero dati iniziali
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' </summary>
	Public Sub RecuperaDatiIniziali_HO_TipiFlag2Hardware()
		' This type 2 lookup is independent of type 1. It can be called alone, in any order
		' relative to the other two.
		If HO_SwDatiCaricati_TipiFlag2Hardware_internal = False Then
			HO_SwDatiCaricati_TipiFlag2Hardware_internal = True

			Call LeggiDescrizioneFlag2Hardware(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, _
											   HO_SIDFlag2Hardware_internal, HO_DescrizioneFlag2Hardware_internal)
		End If
	End Sub

	'''' <summary>
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' Routine di recupero dati iniziali
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' </summary>
	Public Sub RecuperaDatiIniziali_HO_TipiFlag3Hardware()
		' This is the type 3 hardware lookup, keyed by HO_SIDFlag3Hardware_internal.
		If HO_SwDatiCaricati_TipiFlag3Hardware_internal = False Then
			' Setting the flag before the read, not after it, means that any repeated call made
			' while the read is still running returns at once instead of starting a second read.
			HO_SwDatiCaricati_TipiFlag3Hardware_internal = True

			Call LeggiDescrizioneFlag3Hardware(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, _
											   HO_SIDFlag3Hardware_internal, HO_DescrizioneFlag3Hardware_internal)
		End If
	End Sub

	'''' <summary>
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' Routine di recupero dati iniziali
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' </summary>
	Public Sub RecuperaDatiIniziali_WS_TipiFlag1Postazione()
		' The WS group calls the same workstation flag readers as WSM, HOO and ESO. It passes its
		' own key, WS_SIDFlag1Postazione_internal, and its own description field.
		If WS_SwDatiCaricati_TipiFlag1Postazione_internal = False Then
			WS_SwDatiCaricati_TipiFlag1Postazione_internal = True

			Call LeggiDescrizioneFlag1Postazione(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, _
												 WS_SIDFlag1Postazione_internal, WS_DescrizioneFlag1_internal)
		End If
	End Sub

	'''' <summary>
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' Routine di recupero dati iniziali
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' </summary>
	Public Sub RecuperaDatiIniziali_WS_TipiFlag2Postazione()
		' This is the WS type 2 workstation flag, with its own flag field. It does not depend on
		' type 1 having been read.
		If WS_SwDatiCaricati_TipiFlag2Postazione_internal = False Then
			WS_SwDatiCaricati_TipiFlag2Postazione_internal = True

			Call LeggiDescrizioneFlag2Postazione(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, _
												 WS_SIDFlag2Postazione_internal, WS_DescrizioneFlag2_internal)
		End If
	End Sub

	'''' <summary>
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' Routine di recupero dati iniziali
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' </summary>
	Public Sub RecuperaDatiIniziali_WS_TipiFlag3Postazione()
		' This is the WS type 3 workstation flag, keyed by WS_SIDFlag3Postazione_internal.
		If WS_SwDatiCaricati_TipiFlag3Postazione_internal = False Then
			WS_SwDatiCaricati_TipiFlag3Postazione_internal = True

			Call LeggiDescrizioneFlag3Postazione(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, _
												 WS_SIDFlag3Postazione_internal, WS_DescrizioneFlag3_internal)
		End If
	End Sub

	'''' <summary>
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' Routine di recupero dati iniziali
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' </summary>
	Public Sub RecuperaDatiIniziali_WS_CentriCosto()
		' This is the WS cost centre, top level. It needs only WS_SIDCentroCosto_internal.
		If WS_SwDatiCaricati_CentriCosto_internal = False Then
			WS_SwDatiCaricati_CentriCosto_internal = True

			Call LeggiDescrizioneCentroCosto(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, _
											 WS_SIDCentroCosto_internal, WS_DescrizioneCentroCosto_internal)
		End If
	End Sub

	'''' <summary>
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' Routine di recupero dati iniziali
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' </summary>
	Public Sub RecuperaDatiIniziali_WS_CentriSubCosto()
		' The WS sub level passes both WS_SIDCentroCosto_internal and
		' WS_SIDCentroSubCosto_internal, so both must be set even if the top level was never
		' loaded.
		If WS_SwDatiCaricati_CentriSubCosto_internal = False Then
			WS_SwDatiCaricati_CentriSubCosto_internal = True

			Call LeggiDescrizioneCentroSubCosto(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, _
												WS_SIDCentroCosto_internal, WS_SIDCentroSubCosto_internal, WS_DescrizioneCentroSubCosto_internal)
		End If
	End Sub

	'''' <summary>
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' Routine di recupero dati iniziali
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' </summary>
	Public Sub RecuperaDatiIniziali_WS_CentriSubSubCosto()
		' The WS sub-sub level needs all three WS cost-centre IDs, passed parent first.
		If WS_SwDatiCaricati_CentriSubSubCosto_internal = False Then
			WS_SwDatiCaricati_CentriSubSubCosto_internal = True

			Call LeggiDescrizioneCentroSubSubCosto(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, _
												   WS_SIDCentroCosto_internal, WS_SIDCentroSubCosto_internal, WS_SIDCentroSubSubCosto_internal, WS_DescrizioneCentroSubSubCosto_internal)
		End If
	End Sub

	'''' <summary>
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' Routine di recupero dati iniziali
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' </summary>
	Public Sub RecuperaDatiIniziali_WSM_TipiPostazione()
		' This is the only method in the file that takes its result from a return value. All the
		' others pass the description field as an argument.
		If WSM_SwDatiCaricati_TipiPostazione_internal = False Then
			WSM_SwDatiCaricati_TipiPostazione_internal = True

			' The return value is assigned directly, so WSM_DescrizioneTipoPostazione_internal
			' takes whatever the reader returns. The literal False sits between the organisation
			' SID and the type ID, and its meaning lies in the reader's own parameters.
			WSM_DescrizioneTipoPostazione_internal = LeggiDescrizioneTipoPostazione(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, _
																					VersioneDatabase_internal, SIDOrganizzazione_internal, _
																					False, _
																					WSM_SIDTipoPostazione_internal)
		End If
	End Sub
	'''' <summary>
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' Routine di recupero dati iniziali
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' </summary>
	Public Sub RecuperaDatiIniziali_WSM_TipiFlag1Postazione()
		' These are the WSM workstation flag types. They call the same readers as WS but write
		' into the WSM fields.
		If WSM_SwDatiCaricati_TipiFlag1Postazione_internal = False Then
			WSM_SwDatiCaricati_TipiFlag1Postazione_internal = True

			Call LeggiDescrizioneFlag1Postazione(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, _
												 WSM_SIDFlag1Postazione_internal, WSM_DescrizioneFlag1_internal)
		End If
	End Sub

	'''' <summary>
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' Routine di recupero dati iniziali
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' </summary>
	Public Sub RecuperaDatiIniziali_WSM_TipiFlag2Postazione()
		' This is the WSM type 2 flag, keyed by WSM_SIDFlag2Postazione_internal.
		If WSM_SwDatiCaricati_TipiFlag2Postazione_internal = False Then
			WSM_SwDatiCaricati_TipiFlag2Postazione_internal = True

			Call LeggiDescrizioneFlag2Postazione(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, _
												 WSM_SIDFlag2Postazione_internal, WSM_DescrizioneFlag2_internal)
		End If
	End Sub

	'''' <summary>
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' Routine di recupero dati iniziali
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' </summary>
	Public Sub RecuperaDatiIniziali_WSM_TipiFlag3Postazione()
		' This is the WSM type 3 flag. Its flag field is checked on its own, apart from types 1
		' and 2.
		If WSM_SwDatiCaricati_TipiFlag3Postazione_internal = False Then
			WSM_SwDatiCaricati_TipiFlag3Postazione_internal = True

			Call LeggiDescrizioneFlag3Postazione(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, _
												 WSM_SIDFlag3Postazione_internal, WSM_DescrizioneFlag3_internal)
		End If
	End Sub

	'''' <summary>
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' Routine di recupero dati iniziali
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' </summary>
	Public Sub RecuperaDatiIniziali_WSM_CentriCosto()
		' This is the WSM cost centre, top level, with one key.
		If WSM_SwDatiCaricati_CentriCosto_internal = False Then
			WSM_SwDatiCaricati_CentriCosto_internal = True

			Call LeggiDescrizioneCentroCosto(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, _
											 WSM_SIDCentroCosto_internal, WSM_DescrizioneCentroCosto_internal)
		End If
	End Sub

	'''' <summary>
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' Routine di recupero dati iniziali
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' </summary>
	Public Sub RecuperaDatiIniziali_WSM_CentriSubCosto()
		' The WSM sub level is keyed by the cost-centre ID and then the sub ID.
		If WSM_SwDatiCaricati_CentriSubCosto_internal = False Then
			WSM_SwDatiCaricati_CentriSubCosto_internal = True

			Call LeggiDescrizioneCentroSubCosto(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, _
												WSM_SIDCentroCosto_internal, WSM_SIDCentroSubCosto_internal, WSM_DescrizioneCentroSubCosto_internal)
		End If
	End Sub

	'''' <summary>
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' Routine di recupero dati iniziali
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' </summary>
	Public Sub RecuperaDatiIniziali_WSM_CentriSubSubCosto()
		' The WSM sub-sub level takes three keys, in the order cost centre, sub, sub-sub.
		If WSM_SwDatiCaricati_CentriSubSubCosto_internal = False Then
			WSM_SwDatiCaricati_CentriSubSubCosto_internal = True

			Call LeggiDescrizioneCentroSubSubCosto(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, _
												   WSM_SIDCentroCosto_internal, WSM_SIDCentroSubCosto_internal, WSM_SIDCentroSubSubCosto_internal, WSM_DescrizioneCentroSubSubCosto_internal)
		End If
	End Sub

	'''' <summary>
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' Routine di recupero dati iniziali
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' </summary>
	Public Sub RecuperaDatiIniziali_WSM_Aree()
		' This starts the WSM location chain. An area needs only its own ID, and each level below
		' adds one more key: site, building, floor, room.
		If WSM_SwDatiCaricati_Aree_internal = False Then
			WSM_SwDatiCaricati_Aree_internal = True

			Call LeggiDescrizioneArea(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, WSM_SIDArea_internal, _
									  WSM_DescrizioneArea_internal)
		End If
	End Sub

	'''' <summary>
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' Routine di recupero dati iniziali
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' </summary>
	Public Sub RecuperaDatiIniziali_WSM_Siti()
		' A site is keyed by area then site. With area 3 and site 5, the reader receives 3, 5 and
		' then WSM_DescrizioneSito_internal.
		If WSM_SwDatiCaricati_Siti_internal = False Then
			WSM_SwDatiCaricati_Siti_internal = True

			Call LeggiDescrizioneSito(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, _
									  WSM_SIDArea_internal, WSM_SIDSito_internal, WSM_DescrizioneSito_internal)
		End If
	End Sub

	'''' <summary>
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' Routine di recupero dati iniziali
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' </summary>
	Public Sub RecuperaDatiIniziali_WSM_Buildings()
		' A building adds a third key. The area and site IDs must still be set, even though their
		' own lookups are separate.
		If WSM_SwDatiCaricati_Buildings_internal = False Then
			WSM_SwDatiCaricati_Buildings_internal = True

			Call LeggiDescrizioneBuilding(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, _
										WSM_SIDArea_internal, WSM_SIDSito_internal, WSM_SIDBuilding_internal, WSM_DescrizioneBuilding_internal)
		End If
	End Sub

	'''' <summary>
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' Routine di recupero dati iniziali
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' </summary>
	Public Sub RecuperaDatiIniziali_WSM_Piani()
		' A floor is keyed by four IDs, from area down to floor.
		If WSM_SwDatiCaricati_Piani_internal = False Then
			WSM_SwDatiCaricati_Piani_internal = True

			Call LeggiDescrizionePiano(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, _
									   WSM_SIDArea_internal, WSM_SIDSito_internal, WSM_SIDBuilding_internal, WSM_SIDPiano_internal, WSM_DescrizionePiano_internal)
		End If
	End Sub

	'''' <summary>
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' Routine di recupero dati iniziali
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' </summary>
	Public Sub RecuperaDatiIniziali_WSM_Rooms()
		' The WSM room read matches the HOO and ESO room reads, with five keys and the database
		' version. The difference is the trailing field, which here is
		' WSM_SIDPostazioneManager_internal.
		If WSM_SwDatiCaricati_Rooms_internal = False Then
			WSM_SwDatiCaricati_Rooms_internal = True

			Call LeggiDescrizioneRoom(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, VersioneDatabase_internal, SIDOrganizzazione_internal, _
									  WSM_SIDArea_internal, WSM_SIDSito_internal, WSM_SIDBuilding_internal, WSM_SIDPiano_internal, WSM_SIDRoom_internal, _
									  WSM_DescrizioneRoom_internal, WSM_SIDPostazioneManager_internal)
		End If
	End Sub

	'''' <summary>
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' Routine di recupero dati iniziali
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' </summary>
	Public Sub RecuperaDatiIniziali_HOO_TipiFlag1Postazione()
		' These are the HOO workstation flag types. They use the same readers as WS, WSM and ESO,
		' with HOO's own keys and description fields.
		If HOO_SwDatiCaricati_TipiFlag1Postazione_internal = False Then
			HOO_SwDatiCaricati_TipiFlag1Postazione_internal = True

			Call LeggiDescrizioneFlag1Postazione(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, _
												 HOO_SIDFlag1Postazione_internal, HOO_DescrizioneFlag1_internal)
		End If
	End Sub

	'''' <summary>
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' Routine di recupero dati iniziali
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' </summary>
	Public Sub RecuperaDatiIniziali_HOO_TipiFlag2Postazione()
		' This is the HOO type 2 flag, keyed by HOO_SIDFlag2Postazione_internal.
		If HOO_SwDatiCaricati_TipiFlag2Postazione_internal = False Then
			HOO_SwDatiCaricati_TipiFlag2Postazione_internal = True

			Call LeggiDescrizioneFlag2Postazione(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, _
												 HOO_SIDFlag2Postazione_internal, HOO_DescrizioneFlag2_internal)
		End If
	End Sub

	'''' <summary>
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' Routine di recupero dati iniziali
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' </summary>
	Public Sub RecuperaDatiIniziali_HOO_TipiFlag3Postazione()
		' This is the HOO type 3 flag. It has its own flag field and no dependence on types 1 or
		' 2.
		If HOO_SwDatiCaricati_TipiFlag3Postazione_internal = False Then
			HOO_SwDatiCaricati_TipiFlag3Postazione_internal = True

			Call LeggiDescrizioneFlag3Postazione(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, _
												 HOO_SIDFlag3Postazione_internal, HOO_DescrizioneFlag3_internal)
		End If
	End Sub

	'''' <summary>
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' Routine di recupero dati iniziali
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' </summary>
	Public Sub RecuperaDatiIniziali_HOO_CentriCosto()
		' This is the HOO cost centre, top level. It needs only HOO_SIDCentroCosto_internal.
		If HOO_SwDatiCaricati_CentriCosto_internal = False Then
			HOO_SwDatiCaricati_CentriCosto_internal = True

			Call LeggiDescrizioneCentroCosto(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, _
											 HOO_SIDCentroCosto_internal, HOO_DescrizioneCentroCosto_internal)
		End If
	End Sub

	'''' <summary>
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' Routine di recupero dati iniziali
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' </summary>
	Public Sub RecuperaDatiIniziali_HOO_CentriSubCosto()
		' The HOO sub level needs both the parent and the sub cost-centre IDs.
		If HOO_SwDatiCaricati_CentriSubCosto_internal = False Then
			HOO_SwDatiCaricati_CentriSubCosto_internal = True

			Call LeggiDescrizioneCentroSubCosto(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, _
												HOO_SIDCentroCosto_internal, HOO_SIDCentroSubCosto_internal, HOO_DescrizioneCentroSubCosto_internal)
		End If
	End Sub

	'''' <summary>
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' Routine di recupero dati iniziali
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' </summary>
	Public Sub RecuperaDatiIniziali_HOO_CentriSubSubCosto()
		' The HOO sub-sub level passes all three IDs, parent first.
		If HOO_SwDatiCaricati_CentriSubSubCosto_internal = False Then
			HOO_SwDatiCaricati_CentriSubSubCosto_internal = True

			Call LeggiDescrizioneCentroSubSubCosto(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, _
												   HOO_SIDCentroCosto_internal, HOO_SIDCentroSubCosto_internal, HOO_SIDCentroSubSubCosto_internal, HOO_DescrizioneCentroSubSubCosto_internal)
		End If
	End Sub

	'''' <summary>
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' Routine di recupero dati iniziali
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' </summary>
	Public Sub RecuperaDatiIniziali_ES_SEGruppiDiServizi()
		' The service group lookup for ES. It is keyed by ES_SIDGruppoDiServizi_internal alone,
		' with one description field as output.
		If ES_SwDatiCaricati_SEGruppiDiServizi_internal = False Then
			ES_SwDatiCaricati_SEGruppiDiServizi_internal = True

			Call LeggiDescrizioneGruppoDiServizi(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, _
												 ES_SIDGruppoDiServizi_internal, ES_DescrizioneGruppoDiServizi_internal)
		End If
	End Sub

	'''' <summary>
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' Routine di recupero dati iniziali
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' </summary>
	Public Sub RecuperaDatiIniziali_ES_CentriCosto()
		' This is the ES cost centre, top level. Its flag is independent of every other prefix's
		' cost-centre flag.
		If ES_SwDatiCaricati_CentriCosto_internal = False Then
			ES_SwDatiCaricati_CentriCosto_internal = True

			Call LeggiDescrizioneCentroCosto(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, _
											 ES_SIDCentroCosto_internal, ES_DescrizioneCentroCosto_internal)
		End If
	End Sub

	'''' <summary>
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' Routine di recupero dati iniziali
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' </summary>
	Public Sub RecuperaDatiIniziali_ES_CentriSubCosto()
		' The ES sub level needs both ES_SIDCentroCosto_internal and
		' ES_SIDCentroSubCosto_internal.
		If ES_SwDatiCaricati_CentriSubCosto_internal = False Then
			ES_SwDatiCaricati_CentriSubCosto_internal = True

			Call LeggiDescrizioneCentroSubCosto(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, _
												ES_SIDCentroCosto_internal, ES_SIDCentroSubCosto_internal, ES_DescrizioneCentroSubCosto_internal)
		End If
	End Sub

	'''' <summary>
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' Routine di recupero dati iniziali
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' </summary>
	Public Sub RecuperaDatiIniziali_ES_CentriSubSubCosto()
		' The ES sub-sub level passes three keys in chain order.
		If ES_SwDatiCaricati_CentriSubSubCosto_internal = False Then
			ES_SwDatiCaricati_CentriSubSubCosto_internal = True

			Call LeggiDescrizioneCentroSubSubCosto(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, _
												   ES_SIDCentroCosto_internal, ES_SIDCentroSubCosto_internal, ES_SIDCentroSubSubCosto_internal, ES_DescrizioneCentroSubSubCosto_internal)
		End If
	End Sub

	'''' <summary>
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' Routine di recupero dati iniziali
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' </summary>
	Public Sub RecuperaDatiIniziali_ES_TipiFlag1ServizioEnterprise()
		' The ES flag types use their own readers, separate from the workstation and hardware flag
		' readers used above. Each type has its own flag.
		If ES_SwDatiCaricati_TipiFlag1ServizioEnterprise_internal = False Then
			ES_SwDatiCaricati_TipiFlag1ServizioEnterprise_internal = True

			Call LeggiDescrizioneFlag1ServizioEnterprise(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, _
														 ES_SIDFlag1ServizioEnterprise_internal, ES_DescrizioneFlag1ServizioEnterprise_internal)
		End If
	End Sub

	'''' <summary>
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' Routine di recupero dati iniziali
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' </summary>
	Public Sub RecuperaDatiIniziali_ES_TipiFlag2ServizioEnterprise()
		' This is the ES type 2 flag, keyed by ES_SIDFlag2ServizioEnterprise_internal.
		If ES_SwDatiCaricati_TipiFlag2ServizioEnterprise_internal = False Then
			ES_SwDatiCaricati_TipiFlag2ServizioEnterprise_internal = True

			Call LeggiDescrizioneFlag2ServizioEnterprise(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, _
														 ES_SIDFlag2ServizioEnterprise_internal, ES_DescrizioneFlag2ServizioEnterprise_internal)
		End If
	End Sub

	'''' <summary>
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' Routine di recupero dati iniziali
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' </summary>
	Public Sub RecuperaDatiIniziali_ES_TipiFlag3ServizioEnterprise()
		' This is the ES type 3 flag. Calling it does not load types 1 or 2.
		If ES_SwDatiCaricati_TipiFlag3ServizioEnterprise_internal = False Then
			ES_SwDatiCaricati_TipiFlag3ServizioEnterprise_internal = True

			Call LeggiDescrizioneFlag3ServizioEnterprise(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, _
														 ES_SIDFlag3ServizioEnterprise_internal, ES_DescrizioneFlag3ServizioEnterprise_internal)
		End If
	End Sub

	'''' <summary>
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' Routine di recupero dati iniziali
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' </summary>
	Public Sub RecuperaDatiIniziali_ESO_CentriCosto()
		' This is the ESO cost centre, top level, using the shared cost-centre reader with the ESO
		' fields.
		If ESO_SwDatiCaricati_CentriCosto_internal = False Then
			ESO_SwDatiCaricati_CentriCosto_internal = True

			Call LeggiDescrizioneCentroCosto(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, _
											 ESO_SIDCentroCosto_internal, ESO_DescrizioneCentroCosto_internal)
		End If
	End Sub

	'''' <summary>
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' Routine di recupero dati iniziali
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' </summary>
	Public Sub RecuperaDatiIniziali_ESO_CentriSubCosto()
		' The ESO sub level is keyed by the parent cost centre and then the sub cost centre.
		If ESO_SwDatiCaricati_CentriSubCosto_internal = False Then
			ESO_SwDatiCaricati_CentriSubCosto_internal = True

			Call LeggiDescrizioneCentroSubCosto(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, _
												ESO_SIDCentroCosto_internal, ESO_SIDCentroSubCosto_internal, ESO_DescrizioneCentroSubCosto_internal)
		End If
	End Sub

	'''' <summary>
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' Routine di recupero dati iniziali
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' </summary>
	Public Sub RecuperaDatiIniziali_ESO_CentriSubSubCosto()
		' The ESO sub-sub level needs all three ESO cost-centre IDs.
		If ESO_SwDatiCaricati_CentriSubSubCosto_internal = False Then
			ESO_SwDatiCaricati_CentriSubSubCosto_internal = True

			Call LeggiDescrizioneCentroSubSubCosto(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, _
												   ESO_SIDCentroCosto_internal, ESO_SIDCentroSubCosto_internal, ESO_SIDCentroSubSubCosto_internal, ESO_DescrizioneCentroSubSubCosto_internal)
		End If
	End Sub

	'''' <summary>
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' Routine di recupero dati iniziali
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' </summary>
	Public Sub RecuperaDatiIniziali_ESO_TipiFlag1Postazione()
		' These are the ESO workstation flag types. They use the same readers as WS, WSM and HOO.
		If ESO_SwDatiCaricati_TipiFlag1Postazione_internal = False Then
			ESO_SwDatiCaricati_TipiFlag1Postazione_internal = True

			Call LeggiDescrizioneFlag1Postazione(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, _
												 ESO_SIDFlag1Postazione_internal, ESO_DescrizioneFlag1_internal)
		End If
	End Sub

	'''' <summary>
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' Routine di recupero dati iniziali
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' </summary>
	Public Sub RecuperaDatiIniziali_ESO_TipiFlag2Postazione()
		' This is the ESO type 2 flag, keyed by ESO_SIDFlag2Postazione_internal.
		If ESO_SwDatiCaricati_TipiFlag2Postazione_internal = False Then
			ESO_SwDatiCaricati_TipiFlag2Postazione_internal = True

			Call LeggiDescrizioneFlag2Postazione(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, _
												 ESO_SIDFlag2Postazione_internal, ESO_DescrizioneFlag2_internal)
		End If
	End Sub

	'''' <summary>
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' Routine di recupero dati iniziali
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' </summary>
	Public Sub RecuperaDatiIniziali_ESO_TipiFlag3Postazione()
		' This is the ESO type 3 flag, with its own flag field.
		If ESO_SwDatiCaricati_TipiFlag3Postazione_internal = False Then
			ESO_SwDatiCaricati_TipiFlag3Postazione_internal = True

			Call LeggiDescrizioneFlag3Postazione(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, _
												 ESO_SIDFlag3Postazione_internal, ESO_DescrizioneFlag3_internal)
		End If
	End Sub

	'''' <summary>
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' Routine di recupero dati iniziali
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' </summary>
	Public Sub RecuperaDatiIniziali_ESO_Aree()
		' This starts the ESO location chain, with the area as its only key.
		If ESO_SwDatiCaricati_Aree_internal = False Then
			ESO_SwDatiCaricati_Aree_internal = True

			Call LeggiDescrizioneArea(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, ESO_SIDArea_internal, _
									  ESO_DescrizioneArea_internal)
		End If
	End Sub

	'''' <summary>
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' Routine di recupero dati iniziali
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' </summary>
	Public Sub RecuperaDatiIniziali_ESO_Siti()
		' An ESO site is keyed by area then site.
		If ESO_SwDatiCaricati_Siti_internal = False Then
			ESO_SwDatiCaricati_Siti_internal = True

			Call LeggiDescrizioneSito(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, _
									  ESO_SIDArea_internal, ESO_SIDSito_internal, ESO_DescrizioneSito_internal)
		End If
	End Sub

	'''' <summary>
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' Routine di recupero dati iniziali
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' </summary>
	Public Sub RecuperaDatiIniziali_ESO_Buildings()
		' An ESO building is keyed by area, site and building.
		If ESO_SwDatiCaricati_Buildings_internal = False Then
			ESO_SwDatiCaricati_Buildings_internal = True

			Call LeggiDescrizioneBuilding(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, _
										  ESO_SIDArea_internal, ESO_SIDSito_internal, ESO_SIDBuilding_internal, ESO_DescrizioneBuilding_internal)
		End If
	End Sub

	'''' <summary>
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' Routine di recupero dati iniziali
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' </summary>
	Public Sub RecuperaDatiIniziali_ESO_Piani()
		' An ESO floor needs four keys, from area down to floor.
		If ESO_SwDatiCaricati_Piani_internal = False Then
			ESO_SwDatiCaricati_Piani_internal = True

			Call LeggiDescrizionePiano(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, _
									   ESO_SIDArea_internal, ESO_SIDSito_internal, ESO_SIDBuilding_internal, ESO_SIDPiano_internal, ESO_DescrizionePiano_internal)
		End If
	End Sub

	'''' <summary>
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' Routine di recupero dati iniziali
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' </summary>
	Public Sub RecuperaDatiIniziali_ESO_Rooms()
		' The ESO room read uses the same trailing field name pattern as the HOO room read,
		' ESO_SIDPostazioneProprietario_internal, rather than the manager field used by WSM.
		If ESO_SwDatiCaricati_Rooms_internal = False Then
			ESO_SwDatiCaricati_Rooms_internal = True

			Call LeggiDescrizioneRoom(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, VersioneDatabase_internal, SIDOrganizzazione_internal, _
									  ESO_SIDArea_internal, ESO_SIDSito_internal, ESO_SIDBuilding_internal, ESO_SIDPiano_internal, ESO_SIDRoom_internal, _
									  ESO_DescrizioneRoom_internal, ESO_SIDPostazioneProprietario_internal)
		End If
	End Sub

	'''' <summary>
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' Routine di recupero dati iniziali
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' </summary>
	Public Sub RecuperaDatiIniziali_ST_TipiChiamata()
		' This flag covers both the call type code and its description, which are read in a single
		' call.
		If ST_SwDatiCaricati_TipiChiamata_internal = False Then
			ST_SwDatiCaricati_TipiChiamata_internal = True

			' ST_CodiceTipoChiamata_internal is passed here and is used right afterwards to build
			' the full call code, both in this method and in
			' RecuperaDatiIniziali_ST_CodiceCompletoChiamata.
			Call LeggiDatiTipoChiamata(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, ST_SIDTipoChiamata_internal, _
									   ST_CodiceTipoChiamata_internal, ST_DescrizioneTipoChiamata_internal)
			' The slash format is built only while the full-code flag is still False. If this
			' method was reached from RecuperaDatiIniziali_ST_CodiceCompletoChiamata, that flag is
			' already True, so this branch is skipped and the caller builds the dash format
			' instead. If this method runs first on its own, code XY, year 12 and number 42 give
			' XY/12/42, but the full-code flag stays False, so a later call to the full-code
			' method overwrites that value.
			If ST_SwDatiCaricati_CodiceCompletoChiamata_internal = False Then
				ST_CodiceCompletoChiamata_internal = ST_CodiceTipoChiamata_internal & "/" & CStr(ST_AnnoRiferimento_internal) & "/" & CStr(ST_NumeroChiamata_internal)
			End If
		End If
	End Sub

	'''' <summary>
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' Routine di recupero dati iniziali
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' </summary>
	Public Sub RecuperaDatiIniziali_ST_CodiceCompletoChiamata()
		If ST_SwDatiCaricati_CodiceCompletoChiamata_internal = False Then
			' The flag is set here, before RecuperaDatiIniziali_ST_TipiChiamata is called below.
			' That is what makes the slash branch in that method skip, so the dash format built
			' here is the one that stays.
			ST_SwDatiCaricati_CodiceCompletoChiamata_internal = True

			' The format depends on the database version. Any version below 3.5.0 gets year and
			' number only: year 12 and number 42 give 12-42, and the call type is never read.
			' Version 3.5.0 and above take the branch that adds the call type code.
			If VersioneDatabase_internal < New Version(3, 5, 0) Then
				ST_CodiceCompletoChiamata_internal = CStr(ST_AnnoRiferimento_internal) & "-" & CStr(ST_NumeroChiamata_internal)
			Else
				' This call must stay before the next line. It fills
				' ST_CodiceTipoChiamata_internal, which the new format needs, and does nothing if
				' the call types were already read.
				Call RecuperaDatiIniziali_ST_TipiChiamata()
				' With code XY, year 12 and number 42, the result is XY-12-42. CStr adds no
				' padding, so number 7 appears as 7, and an empty type code leaves the string
				' starting with a dash.
				ST_CodiceCompletoChiamata_internal = ST_CodiceTipoChiamata_internal & "-" & CStr(ST_AnnoRiferimento_internal) & "-" & CStr(ST_NumeroChiamata_internal)
			End If
		End If
	End Sub

	'''' <summary>
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' Routine di recupero dati iniziali
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' </summary>
	Public Sub RecuperaDatiIniziali_ST_TipiFlag1()
		' ST uses its own flag readers, separate from the hardware, workstation and service
		' variants above. ST_SIDFlag1_internal is the only key.
		If ST_SwDatiCaricati_TipiFlag1_internal = False Then
			ST_SwDatiCaricati_TipiFlag1_internal = True

			Call LeggiDescrizioneFlag1(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, ST_SIDFlag1_internal, _
									   ST_DescrizioneFlag1_internal)
		End If
	End Sub

	'''' <summary>
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' Routine di recupero dati iniziali
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' </summary>
	Public Sub RecuperaDatiIniziali_ST_TipiFlag2()
		' This is the ST type 2 flag, with its own flag field. It does not depend on type 1 having
		' been read.
		If ST_SwDatiCaricati_TipiFlag2_internal = False Then
			ST_SwDatiCaricati_TipiFlag2_internal = True

			Call LeggiDescrizioneFlag2(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, ST_SIDFlag2_internal, _
									   ST_DescrizioneFlag2_internal)
		End If
	End Sub
#End Region

End Class
