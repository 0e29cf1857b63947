' Exposes, as read-only properties of OggettoMail, the support group, the three station flags and
' the audit fields of a station's manager, each with a current form and a VP_ form fed by the
' previous-values load. Every getter is lazy: it first runs the station loader for its side
' (CaricaDatiPostazione or CaricaDatiPostazione_ValoriPrecedenti), usually followed by
' CaricaDatiPostazioneManager or its _ValoriPrecedenti twin, and only then returns a cached
' *_internal field. Values that need a second lookup (group description, e-mail and phone, flag
' descriptions, operator image and description) are guarded by their own Sw*_internal switch, so
' that lookup runs only while its switch is False. The current and previous sides use separate
' switches and separate cached fields, so reading one side does not load the other.
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports LanleRix.Security.Sicurezza

Partial Class OggettoMail

#Region " Data Members "

    '****************************************************************************
    ' Gestore Campi 
    '****************************************************************************

#Region " Dati generici "

   ''' <summary>
   ''' Returns a SqlGuid rather than a Guid, so callers must check IsNull before using .Value.
   ''' CaricaDatiPostazione writes only WS_* fields plus WSM_SIDPostazioneManager_internal and never
   ''' this field, so the value returned here reflects the state left behind by both loader calls.
   ''' </summary>
   Public ReadOnly Property WSM_SIDGruppoSupporto() As SqlTypes.SqlGuid
      Get
          ' Runs before the manager loader so that WSM_SIDPostazioneManager_internal, one of its
          ' outputs, already holds the station's manager key when CaricaDatiPostazioneManager is
          ' called next.
          Me.CaricaDatiPostazione()
          CaricaDatiPostazioneManager()

         Return Me.WSM_SIDGruppoSupporto_internal
      End Get
   End Property

   ''' <summary>
   ''' Previous-values counterpart. The call order is the same, but the _ValoriPrecedenti loaders
   ''' are used, and these fill the WS_VP_* fields and WSM_VP_SIDPostazioneManager_internal instead
   ''' of the current ones.
   ''' </summary>
   Public ReadOnly Property WSM_VP_SIDGruppoSupporto() As SqlTypes.SqlGuid
      Get
         Me.CaricaDatiPostazione_ValoriPrecedenti()
     CaricaDatiPostazioneManager_ValoriPrecedenti()

         Return Me.WSM_VP_SIDGruppoSupporto_internal
      End Get
   End Property

   ''' <summary>
   ''' Besides the two loaders, this needs a group lookup. WSM_SwDatiGruppoSupportoCaricati_internal
   ''' is shared with the e-mail and phone getters, because one CaricaDatiGruppoSupporto call is
   ''' handed all three output fields.
   ''' </summary>
   Public ReadOnly Property WSM_DescrizioneGruppoSupporto() As String
      Get
          Me.CaricaDatiPostazione()
          CaricaDatiPostazioneManager()

         ' The switch is raised before the lookup rather than after it. If the lookup throws, the
         ' switch stays True, and later reads return the field as it stands without trying again.
         If WSM_SwDatiGruppoSupportoCaricati_internal = False Then
            WSM_SwDatiGruppoSupportoCaricati_internal = True
            ' The keys passed are the organization, the two group-type SIDs and the group SID; the
            ' last three arguments are the fields returned by this getter and its two siblings.
            ' Example: reading the description first runs the lookup; a later read of
            ' WSM_eMailGruppoSupporto finds the switch True and returns whatever that same call
            ' left in the e-mail field, with no second query.
            CaricaDatiGruppoSupporto(Me.GB_SIDOrganizzazione_internal, Me.WSM_SIDTipoGruppoSupporto1_internal, Me.WSM_SIDTipoGruppoSupporto2_internal, Me.WSM_SIDGruppoSupporto_internal, Me.WSM_DescrizioneGruppoSupporto_internal, Me.WSM_eMailGruppoSupporto_internal, Me.WSM_TelefonoGruppoSupporto_internal)
         End If

         Return Me.WSM_DescrizioneGruppoSupporto_internal
      End Get
   End Property

   ''' <summary>
   ''' Uses its own switch, WSM_VP_SwDatiGruppoSupportoCaricati_internal. Loading the current group
   ''' data therefore does not mark the previous group data as loaded, and the reverse also holds.
   ''' </summary>
   Public ReadOnly Property WSM_VP_DescrizioneGruppoSupporto() As String
      Get
         Me.CaricaDatiPostazione_ValoriPrecedenti()
     CaricaDatiPostazioneManager_ValoriPrecedenti()

         If WSM_VP_SwDatiGruppoSupportoCaricati_internal = False Then
            WSM_VP_SwDatiGruppoSupportoCaricati_internal = True
            ' Uses the same organization key as the current side, but every group key and every
            ' output field here is a WSM_VP_ one.
            CaricaDatiGruppoSupporto(Me.GB_SIDOrganizzazione_internal, Me.WSM_VP_SIDTipoGruppoSupporto1_internal, Me.WSM_VP_SIDTipoGruppoSupporto2_internal, Me.WSM_VP_SIDGruppoSupporto_internal, Me.WSM_VP_DescrizioneGruppoSupporto_internal, Me.WSM_VP_eMailGruppoSupporto_internal, Me.WSM_VP_TelefonoGruppoSupporto_internal)
         End If

         Return Me.WSM_VP_DescrizioneGruppoSupporto_internal
      End Get
   End Property

   ''' <summary>
   ''' Uses the same guard as the description getter. Whichever of the three group getters is read
   ''' first pays for the lookup, and the other two just return their cached field.
   ''' </summary>
   Public ReadOnly Property WSM_eMailGruppoSupporto() As String
      Get
          Me.CaricaDatiPostazione()
          CaricaDatiPostazioneManager()

         If WSM_SwDatiGruppoSupportoCaricati_internal = False Then
            WSM_SwDatiGruppoSupportoCaricati_internal = True
            ' The argument list must stay identical to the ones in the description and phone
            ' getters, since any of the three may be the one that fills all three fields.
            CaricaDatiGruppoSupporto(Me.GB_SIDOrganizzazione_internal, Me.WSM_SIDTipoGruppoSupporto1_internal, Me.WSM_SIDTipoGruppoSupporto2_internal, Me.WSM_SIDGruppoSupporto_internal, Me.WSM_DescrizioneGruppoSupporto_internal, Me.WSM_eMailGruppoSupporto_internal, Me.WSM_TelefonoGruppoSupporto_internal)
         End If

         Return Me.WSM_eMailGruppoSupporto_internal
      End Get
   End Property

   ''' <summary>
   ''' This is the previous-values e-mail. It shares its switch with
   ''' WSM_VP_DescrizioneGruppoSupporto and WSM_VP_TelefonoGruppoSupporto, not with the current
   ''' e-mail getter.
   ''' </summary>
   Public ReadOnly Property WSM_VP_eMailGruppoSupporto() As String
      Get
         Me.CaricaDatiPostazione_ValoriPrecedenti()
     CaricaDatiPostazioneManager_ValoriPrecedenti()

         If WSM_VP_SwDatiGruppoSupportoCaricati_internal = False Then
            WSM_VP_SwDatiGruppoSupportoCaricati_internal = True
            ' This is the same call as in the previous-values description getter, so the first of
            ' the three VP group getters to be read fills all three VP fields.
            CaricaDatiGruppoSupporto(Me.GB_SIDOrganizzazione_internal, Me.WSM_VP_SIDTipoGruppoSupporto1_internal, Me.WSM_VP_SIDTipoGruppoSupporto2_internal, Me.WSM_VP_SIDGruppoSupporto_internal, Me.WSM_VP_DescrizioneGruppoSupporto_internal, Me.WSM_VP_eMailGruppoSupporto_internal, Me.WSM_VP_TelefonoGruppoSupporto_internal)
         End If

         Return Me.WSM_VP_eMailGruppoSupporto_internal
      End Get
   End Property

   ''' <summary>
   ''' Completes the current group trio. After either sibling has run, reading the phone costs only
   ''' the two loader checks and the switch test.
   ''' </summary>
   Public ReadOnly Property WSM_TelefonoGruppoSupporto() As String
      Get
          Me.CaricaDatiPostazione()
          CaricaDatiPostazioneManager()

         If WSM_SwDatiGruppoSupportoCaricati_internal = False Then
            WSM_SwDatiGruppoSupportoCaricati_internal = True
            CaricaDatiGruppoSupporto(Me.GB_SIDOrganizzazione_internal, Me.WSM_SIDTipoGruppoSupporto1_internal, Me.WSM_SIDTipoGruppoSupporto2_internal, Me.WSM_SIDGruppoSupporto_internal, Me.WSM_DescrizioneGruppoSupporto_internal, Me.WSM_eMailGruppoSupporto_internal, Me.WSM_TelefonoGruppoSupporto_internal)
         End If

         Return Me.WSM_TelefonoGruppoSupporto_internal
      End Get
   End Property

   ''' <summary>
   ''' Previous-values phone. Like its siblings, it returns the field unchanged on later reads even
   ''' if the lookup left it empty.
   ''' </summary>
   Public ReadOnly Property WSM_VP_TelefonoGruppoSupporto() As String
      Get
         Me.CaricaDatiPostazione_ValoriPrecedenti()
     CaricaDatiPostazioneManager_ValoriPrecedenti()

         If WSM_VP_SwDatiGruppoSupportoCaricati_internal = False Then
            WSM_VP_SwDatiGruppoSupportoCaricati_internal = True
            CaricaDatiGruppoSupporto(Me.GB_SIDOrganizzazione_internal, Me.WSM_VP_SIDTipoGruppoSupporto1_internal, Me.WSM_VP_SIDTipoGruppoSupporto2_internal, Me.WSM_VP_SIDGruppoSupporto_internal, Me.WSM_VP_DescrizioneGruppoSupporto_internal, Me.WSM_VP_eMailGruppoSupporto_internal, Me.WSM_VP_TelefonoGruppoSupporto_internal)
         End If

         Return Me.WSM_VP_TelefonoGruppoSupporto_internal
      End Get
   End Property


   ''' <summary>
   ''' A plain passthrough after the two loaders, with no second lookup. The SID is available as
   ''' soon as the loaders have run, and it is the key later used to resolve the flag's description.
   ''' </summary>
   Public ReadOnly Property WSM_SIDFlag1Postazione() As SqlTypes.SqlGuid
      Get
          Me.CaricaDatiPostazione()
          CaricaDatiPostazioneManager()

         Return Me.WSM_SIDFlag1Postazione_internal
      End Get
   End Property

   ''' <summary>
   ''' This is the previous-values flag 1 key, used by WSM_VP_DescrizioneFlag1Postazione for its own
   ''' lookup.
   ''' </summary>
   Public ReadOnly Property WSM_VP_SIDFlag1Postazione() As SqlTypes.SqlGuid
      Get
         Me.CaricaDatiPostazione_ValoriPrecedenti()
     CaricaDatiPostazioneManager_ValoriPrecedenti()

         Return Me.WSM_VP_SIDFlag1Postazione_internal
      End Get
   End Property

   ''' <summary>
   ''' The note text for flag 1 is returned exactly as the loaders left it. Unlike the description,
   ''' it has no switch and no second lookup.
   ''' </summary>
   Public ReadOnly Property WSM_NoteFlag1Postazione() As String
      Get
          Me.CaricaDatiPostazione()
          CaricaDatiPostazioneManager()

         Return Me.WSM_NoteFlag1Postazione_internal
      End Get
   End Property

   Public ReadOnly Property WSM_VP_NoteFlag1Postazione() As String
      Get
         Me.CaricaDatiPostazione_ValoriPrecedenti()
     CaricaDatiPostazioneManager_ValoriPrecedenti()

         Return Me.WSM_VP_NoteFlag1Postazione_internal
      End Get
   End Property

   ''' <summary>
   ''' Each flag has its own switch and its own loader (CaricaDatiFlag1Postazione,
   ''' CaricaDatiFlag2Postazione, CaricaDatiFlag3Postazione), so reading flag 1's description does
   ''' not look up flags 2 or 3.
   ''' </summary>
   Public ReadOnly Property WSM_DescrizioneFlag1Postazione() As String
      Get
          Me.CaricaDatiPostazione()
          CaricaDatiPostazioneManager()

         If Me.WSM_SwDatiFlag1PostazioneCaricati_internal = False Then
            Me.WSM_SwDatiFlag1PostazioneCaricati_internal = True
            ' Resolves the flag SID held after the loaders ran into a description within the
            ' organization. This is why the two loader calls above must come before the switch
            ' test.
            Me.CaricaDatiFlag1Postazione(Me.GB_SIDOrganizzazione_internal, Me.WSM_SIDFlag1Postazione_internal, Me.WSM_DescrizioneFlag1Postazione_internal)
         End If

         Return Me.WSM_DescrizioneFlag1Postazione_internal
      End Get
   End Property

   ''' <summary>
   ''' Previous-values flag 1 description. It has a separate switch, so the current and previous
   ''' descriptions are each looked up at most once while their switch stays True.
   ''' </summary>
   Public ReadOnly Property WSM_VP_DescrizioneFlag1Postazione() As String
      Get
         Me.CaricaDatiPostazione_ValoriPrecedenti()
     CaricaDatiPostazioneManager_ValoriPrecedenti()

         If Me.WSM_VP_SwDatiFlag1PostazioneCaricati_internal = False Then
            Me.WSM_VP_SwDatiFlag1PostazioneCaricati_internal = True
            ' Passes the VP flag SID and VP description field. The organization key is the same
            ' one the current side uses.
            Me.CaricaDatiFlag1Postazione(Me.GB_SIDOrganizzazione_internal, Me.WSM_VP_SIDFlag1Postazione_internal, Me.WSM_VP_DescrizioneFlag1Postazione_internal)
         End If

         Return Me.WSM_VP_DescrizioneFlag1Postazione_internal
      End Get
   End Property


   ''' <summary>
   ''' Mirrors the flag 1 key getter for the second flag.
   ''' </summary>
   Public ReadOnly Property WSM_SIDFlag2Postazione() As SqlTypes.SqlGuid
      Get
          Me.CaricaDatiPostazione()
          CaricaDatiPostazioneManager()

         Return Me.WSM_SIDFlag2Postazione_internal
      End Get
   End Property

   Public ReadOnly Property WSM_VP_SIDFlag2Postazione() As SqlTypes.SqlGuid
      Get
         Me.CaricaDatiPostazione_ValoriPrecedenti()
     CaricaDatiPostazioneManager_ValoriPrecedenti()

         Return Me.WSM_VP_SIDFlag2Postazione_internal
      End Get
   End Property

   ''' <summary>
   ''' Flag 2 note, returned without any lookup.
   ''' </summary>
   Public ReadOnly Property WSM_NoteFlag2Postazione() As String
      Get
          Me.CaricaDatiPostazione()
          CaricaDatiPostazioneManager()

         Return Me.WSM_NoteFlag2Postazione_internal
      End Get
   End Property

   Public ReadOnly Property WSM_VP_NoteFlag2Postazione() As String
      Get
         Me.CaricaDatiPostazione_ValoriPrecedenti()
     CaricaDatiPostazioneManager_ValoriPrecedenti()

         Return Me.WSM_VP_NoteFlag2Postazione_internal
      End Get
   End Property

   ''' <summary>
   ''' Uses the same lazy lookup as flag 1, but through CaricaDatiFlag2Postazione and the flag 2
   ''' switch.
   ''' </summary>
   Public ReadOnly Property WSM_DescrizioneFlag2Postazione() As String
      Get
          Me.CaricaDatiPostazione()
          CaricaDatiPostazioneManager()

         If Me.WSM_SwDatiFlag2PostazioneCaricati_internal = False Then
            Me.WSM_SwDatiFlag2PostazioneCaricati_internal = True
            Me.CaricaDatiFlag2Postazione(Me.GB_SIDOrganizzazione_internal, Me.WSM_SIDFlag2Postazione_internal, Me.WSM_DescrizioneFlag2Postazione_internal)
         End If

         Return Me.WSM_DescrizioneFlag2Postazione_internal
      End Get
   End Property

   ''' <summary>
   ''' Previous-values flag 2 description, with its own VP switch.
   ''' </summary>
   Public ReadOnly Property WSM_VP_DescrizioneFlag2Postazione() As String
      Get
         Me.CaricaDatiPostazione_ValoriPrecedenti()
     CaricaDatiPostazioneManager_ValoriPrecedenti()

         If Me.WSM_VP_SwDatiFlag2PostazioneCaricati_internal = False Then
            Me.WSM_VP_SwDatiFlag2PostazioneCaricati_internal = True
            Me.CaricaDatiFlag2Postazione(Me.GB_SIDOrganizzazione_internal, Me.WSM_VP_SIDFlag2Postazione_internal, Me.WSM_VP_DescrizioneFlag2Postazione_internal)
         End If

         Return Me.WSM_VP_DescrizioneFlag2Postazione_internal
      End Get
   End Property


   ''' <summary>
   ''' Mirrors the flag 1 key getter for the third flag.
   ''' </summary>
   Public ReadOnly Property WSM_SIDFlag3Postazione() As SqlTypes.SqlGuid
      Get
          Me.CaricaDatiPostazione()
          CaricaDatiPostazioneManager()

         Return Me.WSM_SIDFlag3Postazione_internal
      End Get
   End Property

   Public ReadOnly Property WSM_VP_SIDFlag3Postazione() As SqlTypes.SqlGuid
      Get
         Me.CaricaDatiPostazione_ValoriPrecedenti()
     CaricaDatiPostazioneManager_ValoriPrecedenti()

         Return Me.WSM_VP_SIDFlag3Postazione_internal
      End Get
   End Property

   ''' <summary>
   ''' Flag 3 note, returned without any lookup.
   ''' </summary>
   Public ReadOnly Property WSM_NoteFlag3Postazione() As String
      Get
          Me.CaricaDatiPostazione()
          CaricaDatiPostazioneManager()

         Return Me.WSM_NoteFlag3Postazione_internal
      End Get
   End Property

   Public ReadOnly Property WSM_VP_NoteFlag3Postazione() As String
      Get
         Me.CaricaDatiPostazione_ValoriPrecedenti()
     CaricaDatiPostazioneManager_ValoriPrecedenti()

         Return Me.WSM_VP_NoteFlag3Postazione_internal
      End Get
   End Property

   ''' <summary>
   ''' Uses the same lazy lookup as flags 1 and 2, but through CaricaDatiFlag3Postazione and the
   ''' flag 3 switch.
   ''' </summary>
   Public ReadOnly Property WSM_DescrizioneFlag3Postazione() As String
      Get
          Me.CaricaDatiPostazione()
          CaricaDatiPostazioneManager()

         If Me.WSM_SwDatiFlag3PostazioneCaricati_internal = False Then
            Me.WSM_SwDatiFlag3PostazioneCaricati_internal = True
            Me.CaricaDatiFlag3Postazione(Me.GB_SIDOrganizzazione_internal, Me.WSM_SIDFlag3Postazione_internal, Me.WSM_DescrizioneFlag3Postazione_internal)
         End If

         Return Me.WSM_DescrizioneFlag3Postazione_internal
      End Get
   End Property

   ''' <summary>
   ''' Previous-values flag 3 description, with its own VP switch.
   ''' </summary>
   Public ReadOnly Property WSM_VP_DescrizioneFlag3Postazione() As String
      Get
         Me.CaricaDatiPostazione_ValoriPrecedenti()
     CaricaDatiPostazioneManager_ValoriPrecedenti()

         If Me.WSM_VP_SwDatiFlag3PostazioneCaricati_internal = False Then
            Me.WSM_VP_SwDatiFlag3PostazioneCaricati_internal = True
            Me.CaricaDatiFlag3Postazione(Me.GB_SIDOrganizzazione_internal, Me.WSM_VP_SIDFlag3Postazione_internal, Me.WSM_VP_DescrizioneFlag3Postazione_internal)
         End If

         Return Me.WSM_VP_DescrizioneFlag3Postazione_internal
      End Get
   End Property


   '****************************************************************************
   ' Gestione dati dei Nuovi Campi
   '****************************************************************************
   Public ReadOnly Property WSM_LoginOperatoreModifica() As SqlTypes.SqlString
      Get
          ' Returns a SqlString, so a missing login can be detected through IsNull. The image and
          ' description getters below read the login through this property, not through its field.
          Me.CaricaDatiPostazione()
          CaricaDatiPostazioneManager()

         Return Me.WSM_LoginOperatoreModifica_internal
      End Get
   End Property

   Public ReadOnly Property WSM_VP_LoginOperatoreModifica() As SqlTypes.SqlString
      Get
         Me.CaricaDatiPostazione_ValoriPrecedenti()
     CaricaDatiPostazioneManager_ValoriPrecedenti()

         Return Me.WSM_VP_LoginOperatoreModifica_internal
      End Get
   End Property

   ''' <summary>
   ''' Does not call the loaders itself. Because the WSM_LoginOperatoreModifica property is passed
   ''' rather than its field, both loaders run through that getter before CaricaImmagine64Operatore
   ''' receives the login.
   ''' </summary>
   Public ReadOnly Property WSM_LoginOperatoreModifica_Immagine64() As String
      Get
         ' Follows the same raise-first pattern as the other switches, so an image lookup that
         ' throws is not retried on later reads.
         If WSM_SwDatiLoginOperatoreModifica_Immagine64_Caricata_internal = False Then
            WSM_SwDatiLoginOperatoreModifica_Immagine64_Caricata_internal = True


            Me.CaricaImmagine64Operatore(Me.GB_SIDOrganizzazione _
                                       , Me.WSM_LoginOperatoreModifica _
                                       , Me.WSM_LoginOperatoreModifica_Immagine64_internal)


         End If


         Return Me.WSM_LoginOperatoreModifica_Immagine64_internal
      End Get
   End Property

   ''' <summary>
   ''' Previous-values image. It reaches the VP loaders only through the
   ''' WSM_VP_LoginOperatoreModifica argument and keeps its own switch.
   ''' </summary>
   Public ReadOnly Property WSM_VP_LoginOperatoreModifica_Immagine64() As String
      Get
         If WSM_VP_SwDatiLoginOperatoreModifica_Immagine64_Caricata_internal = False Then
            WSM_VP_SwDatiLoginOperatoreModifica_Immagine64_Caricata_internal = True


            Me.CaricaImmagine64Operatore(Me.GB_SIDOrganizzazione _
                                       , Me.WSM_VP_LoginOperatoreModifica _
                                       , Me.WSM_VP_LoginOperatoreModifica_Immagine64_internal)


         End If


         Return Me.WSM_VP_LoginOperatoreModifica_Immagine64_internal
      End Get
   End Property


   ''' <summary>
   ''' Calls only CaricaDatiPostazione directly. The manager loader still runs, though, because the
   ''' WSM_LoginOperatoreModifica argument below goes through its getter.
   ''' </summary>
   Public ReadOnly Property WSM_LoginOperatoreModifica_Descrizione() As String
      Get
          Me.CaricaDatiPostazione()

         If WSM_SwDatiLoginOperatoreModifica_Descrizione_Caricata_internal = False Then
            WSM_SwDatiLoginOperatoreModifica_Descrizione_Caricata_internal = True


            ' Resolves the modification login into a description for the organization. Once the
            ' switch is set, it is not recomputed even if the login field changes afterwards.
            Me.CaricaDescrizioneOperatore(Me.GB_SIDOrganizzazione _
                                       , Me.WSM_LoginOperatoreModifica _
                                       , Me.WSM_LoginOperatoreModifica_Descrizione_internal)


         End If


         Return Me.WSM_LoginOperatoreModifica_Descrizione_internal
      End Get
   End Property

   ''' <summary>
   ''' Previous-values operator description. It calls only the previous station loader directly, and
   ''' its argument reaches the VP manager loader.
   ''' </summary>
   Public ReadOnly Property WSM_VP_LoginOperatoreModifica_Descrizione() As String
      Get
         Me.CaricaDatiPostazione_ValoriPrecedenti()

         If WSM_VP_SwDatiLoginOperatoreModifica_Descrizione_Caricata_internal = False Then
            WSM_VP_SwDatiLoginOperatoreModifica_Descrizione_Caricata_internal = True


            Me.CaricaDescrizioneOperatore(Me.GB_SIDOrganizzazione _
                                       , Me.WSM_VP_LoginOperatoreModifica _
                                       , Me.WSM_VP_LoginOperatoreModifica_Descrizione_internal)


         End If


         Return Me.WSM_VP_LoginOperatoreModifica_Descrizione_internal
      End Get
   End Property



   ''' <summary>
   ''' Returns a SqlDateTime, so an unset modification date stays detectable through IsNull instead
   ''' of appearing as a real date.
   ''' </summary>
   Public ReadOnly Property WSM_DataModifica() As SqlTypes.SqlDateTime
      Get
          Me.CaricaDatiPostazione()
          CaricaDatiPostazioneManager()

         Return Me.WSM_DataModifica_internal
      End Get
   End Property

   ''' <summary>
   ''' This is the previous-values modification date, loaded by the _ValoriPrecedenti pair.
   ''' </summary>
   Public ReadOnly Property WSM_VP_DataModifica() As SqlTypes.SqlDateTime
      Get
         Me.CaricaDatiPostazione_ValoriPrecedenti()
     CaricaDatiPostazioneManager_ValoriPrecedenti()

         Return Me.WSM_VP_DataModifica_internal
      End Get
   End Property


   ''' <summary>
   ''' The creation login is read through the same two loaders. The creation image and description
   ''' getters below pass this property as their key.
   ''' </summary>
   Public ReadOnly Property WSM_LoginOperatoreCreazione() As SqlTypes.SqlString
      Get
          Me.CaricaDatiPostazione()
          CaricaDatiPostazioneManager()

         Return Me.WSM_LoginOperatoreCreazione_internal
      End Get
   End Property

   ''' <summary>
   ''' Uses the same lazy pattern as the modification image, but with its own switch, so loading one
   ''' operator's image does not mark the other as loaded.
   ''' </summary>
   Public ReadOnly Property WSM_LoginOperatoreCreazione_Immagine64() As String
      Get
         If WSM_SwDatiLoginOperatoreCreazione_Immagine64_Caricata_internal = False Then
            WSM_SwDatiLoginOperatoreCreazione_Immagine64_Caricata_internal = True


            Me.CaricaImmagine64Operatore(Me.GB_SIDOrganizzazione _
                                       , Me.WSM_LoginOperatoreCreazione _
                                       , Me.WSM_LoginOperatoreCreazione_Immagine64_internal)


         End If


         Return Me.WSM_LoginOperatoreCreazione_Immagine64_internal
      End Get
   End Property

   ''' <summary>
   ''' Calls CaricaDatiPostazione directly. The manager loader runs through the
   ''' WSM_LoginOperatoreCreazione argument.
   ''' </summary>
   Public ReadOnly Property WSM_LoginOperatoreCreazione_Descrizione() As String
      Get
          Me.CaricaDatiPostazione()

         If WSM_SwDatiLoginOperatoreCreazione_Descrizione_Caricata_internal = False Then
            WSM_SwDatiLoginOperatoreCreazione_Descrizione_Caricata_internal = True


            Me.CaricaDescrizioneOperatore(Me.GB_SIDOrganizzazione _
                                       , Me.WSM_LoginOperatoreCreazione _
                                       , Me.WSM_LoginOperatoreCreazione_Descrizione_internal)


         End If


         Return Me.WSM_LoginOperatoreCreazione_Descrizione_internal
      End Get
   End Property

   ''' <summary>
   ''' The creation date is read through both loaders, like the modification date, and is returned
   ''' as SqlDateTime so that nulls stay visible.
   ''' </summary>
   Public ReadOnly Property WSM_DataCreazione() As SqlTypes.SqlDateTime
      Get
          Me.CaricaDatiPostazione()
          CaricaDatiPostazioneManager()

         Return Me.WSM_DataCreazione_internal
      End Get
   End Property

   '****************************************************************************
   ' Gestore Campi di Tipo Riferimenti della funzione LeggiValoriPostazione
   '****************************************************************************

   Public Sub CaricaDatiPostazione()
      ' WS_SwDatiPostazioneCaricati_internal makes the station row load once, however many getters
      ' call this. The switch is set before the read, so a read that throws is not repeated on
      ' later calls.
      If Me.WS_SwDatiPostazioneCaricati_internal = False Then
         Me.WS_SwDatiPostazioneCaricati_internal = True

         ' The arguments are positional and must line up with LeggiValoriPostazione's parameter
         ' list; the organization and station keys come first. The only WSM_ argument is the
         ' manager key, in 30th position of 47. The group and flag SIDs it fills are WS_* fields,
         ' not the WSM_* ones the getters above return. Adding a column means inserting a field at
         ' the same position here and in the previous-values call.
         Me.LeggiValoriPostazione(Me.GB_SIDOrganizzazione_internal _
                                 , Me.WS_SIDPostazione_internal _
                                 , Me.WS_SIDArea_internal _
                                 , Me.WS_SIDSito_internal _
                                 , Me.WS_SIDBuilding_internal _
                                 , Me.WS_SIDPiano_internal _
                                 , Me.WS_SIDRoom_internal _
                                 , Me.WS_SIDTipoPostazione_internal _
                                 , Me.WS_MatricolaAziendale_internal _
                                 , Me.WS_Prefisso_internal _
                                 , Me.WS_DescrizionePostazione_internal _
                                 , Me.WS_Ruolo_internal _
                                 , Me.WS_LoginUtenteDominioAssociato_internal _
                                 , Me.WS_ArrayImmagineUtente_internal _
                                 , Me.WS_Telefono_internal _
                                 , Me.WS_Telefono2_internal _
                                 , Me.WS_TelefonoMobile_internal _
                                 , Me.WS_TelefonoFax_internal _
                                 , Me.WS_TelefonoAbitazione_internal _
                                 , Me.WS_TelefonoAbitazione2_internal _
                                 , Me.WS_eMail_internal _
                                 , Me.WS_Dipartimento_internal _
                                 , Me.WS_NotePostazione_internal _
                                 , Me.WS_SIDCentroCosto_internal _
                                 , Me.WS_SIDCentroSubCosto_internal _
                                 , Me.WS_SIDCentroSubSubCosto_internal _
                                 , Me.WS_AttivaAssistenza_internal _
                                 , Me.WS_AttivaAggiornamentoAutomatico_internal _
                                 , Me.WS_DataUltimoAggiornamentoAutomatico_internal _
                                 , Me.WSM_SIDPostazioneManager_internal _
                                 , Me.WS_SIDFornitoreSupporto_internal _
                                 , Me.WS_SIDContratto_internal _
                                 , Me.WS_SIDPriorità_internal _
                                 , Me.WS_SIDCopertura_internal _
                                 , Me.WS_SIDTipoGruppoSupporto1_internal _
                                 , Me.WS_SIDTipoGruppoSupporto2_internal _
                                 , Me.WS_SIDGruppoSupporto_internal _
                                 , Me.WS_SIDFlag1Postazione_internal _
                                 , Me.WS_NoteFlag1Postazione_internal _
                                 , Me.WS_SIDFlag2Postazione_internal _
                                 , Me.WS_NoteFlag2Postazione_internal _
                                 , Me.WS_SIDFlag3Postazione_internal _
                                 , Me.WS_NoteFlag3Postazione_internal _
                                 , Me.WS_LoginOperatoreModifica_internal _
                                 , Me.WS_DataModifica_internal _
                                 , Me.WS_LoginOperatoreCreazione_internal _
                                 , Me.WS_DataCreazione_internal)

      End If

   End Sub

   ''' <summary>
   ''' Performs the same read for the previous values, guarded by a separate switch. Its second
   ''' argument is WS_VP_SIDPostazione_internal instead of the current station key, while the
   ''' organization argument is shared with the current-values call.
   ''' </summary>
   Public Sub CaricaDatiPostazione_ValoriPrecedenti()
      ' Because this switch is independent of WS_SwDatiPostazioneCaricati_internal, reading a
      ' current-side property never triggers this read, and the reverse also holds.
      If Me.WS_VP_SwDatiPostazioneCaricati_internal = False Then
         Me.WS_VP_SwDatiPostazioneCaricati_internal = True

         ' Every output here is a WS_VP_* field or WSM_VP_SIDPostazioneManager_internal, listed in
         ' the same order as in CaricaDatiPostazione. A mismatch would silently fill the wrong VP
         ' fields.
         Me.LeggiValoriPostazione(Me.GB_SIDOrganizzazione_internal _
                                 , Me.WS_VP_SIDPostazione_internal _
                                 , Me.WS_VP_SIDArea_internal _
                                 , Me.WS_VP_SIDSito_internal _
                                 , Me.WS_VP_SIDBuilding_internal _
                                 , Me.WS_VP_SIDPiano_internal _
                                 , Me.WS_VP_SIDRoom_internal _
                                 , Me.WS_VP_SIDTipoPostazione_internal _
                                 , Me.WS_VP_MatricolaAziendale_internal _
                                 , Me.WS_VP_Prefisso_internal _
                                 , Me.WS_VP_DescrizionePostazione_internal _
                                 , Me.WS_VP_Ruolo_internal _
                                 , Me.WS_VP_LoginUtenteDominioAssociato_internal _
                                 , Me.WS_VP_ArrayImmagineUtente_internal _
                                 , Me.WS_VP_Telefono_internal _
                                 , Me.WS_VP_Telefono2_internal _
                                 , Me.WS_VP_TelefonoMobile_internal _
                                 , Me.WS_VP_TelefonoFax_internal _
                                 , Me.WS_VP_TelefonoAbitazione_internal _
                                 , Me.WS_VP_TelefonoAbitazione2_internal _
                                 , Me.WS_VP_eMail_internal _
                                 , Me.WS_VP_Dipartimento_internal _
                                 , Me.WS_VP_NotePostazione_internal _
                                 , Me.WS_VP_SIDCentroCosto_internal _
                                 , Me.WS_VP_SIDCentroSubCosto_internal _
                                 , Me.WS_VP_SIDCentroSubSubCosto_internal _
                                 , Me.WS_VP_AttivaAssistenza_internal _
                                 , Me.WS_VP_AttivaAggiornamentoAutomatico_internal _
                                 , Me.WS_VP_DataUltimoAggiornamentoAutomatico_internal _
                                 , Me.WSM_VP_SIDPostazioneManager_internal _
                                 , Me.WS_VP_SIDFornitoreSupporto_internal _
                                 , Me.WS_VP_SIDContratto_internal _
                                 , Me.WS_VP_SIDPriorità_internal _
                                 , Me.WS_VP_SIDCopertura_internal _
                                 , Me.WS_VP_SIDTipoGruppoSupporto1_internal _
                                 , Me.WS_VP_SIDTipoGruppoSupporto2_internal _
                                 , Me.WS_VP_SIDGruppoSupporto_internal _
                                 , Me.WS_VP_SIDFlag1Postazione_internal _
                                 , Me.WS_VP_NoteFlag1Postazione_internal _
                                 , Me.WS_VP_SIDFlag2Postazione_internal _
                                 , Me.WS_VP_NoteFlag2Postazione_internal _
                                 , Me.WS_VP_SIDFlag3Postazione_internal _
                                 , Me.WS_VP_NoteFlag3Postazione_internal _
                                 , Me.WS_VP_LoginOperatoreModifica_internal _
                                 , Me.WS_VP_DataModifica_internal _
                                 , Me.WS_VP_LoginOperatoreCreazione_internal _
                                 , Me.WS_VP_DataCreazione_internal _
          )
      End If

   End Sub

#End Region


#End Region

End Class
