' Exposes contract, priority and deadline values as read-only properties that load on first read.
' Every value comes in two parallel sets: one built from the ST_ fields, and one from the ST_VP_
' fields of the main line. Each set is guarded by its own Boolean flags. A getter checks its flag,
' sets it, calls a loader that takes the backing fields as arguments, and then returns a backing
' field, so what the loader leaves in those fields decides the result. Properties that share a
' flag share one load: the first one read fills every field that load covers, and the others then
' return the cached values.
Imports System

Imports System.Data.SqlClient
Imports System.Data.SqlTypes

Partial Class OggettoMail

#Region "Proprieta"

#Region "Proprieta Contratto"
     ' recupera le note del contratto
     Public ReadOnly Property ST_NoteContratto() As SqlTypes.SqlString
          Get
               ' This flag guards all seven contract fields passed below, not just the notes, so
               ' any getter sharing ST_SwDatiContrattoCaricati_internal reuses this single load.
               If (ST_SwDatiContrattoCaricati_internal = False) Then
                    ' The flag is set before the load. If CaricaDatiContratto throws, later reads
                    ' skip the load and return the fields as they stood, with no retry.
                    ST_SwDatiContrattoCaricati_internal = True
                    ' GB_SIDOrganizzazione_internal and ST_SIDContratto_internal must be set
                    ' before the first read. The flag is never reset here, so later changes to
                    ' them do not refresh the cached contract data.
                    Call CaricaDatiContratto(GB_SIDOrganizzazione_internal, ST_SIDContratto_internal, ST_DescrizioneContratto_internal, ST_DataScadenzaContratto_internal, ST_NumeroTicketMax_internal, ST_NumeroTicketUsati_internal, ST_NumeroTicketResidui_internal, ST_NoteContratto_internal)
               End If

               ' Returns whatever the load left in the field; if the load was skipped or failed,
               ' this is the field's earlier value.
               Return ST_NoteContratto_internal
          End Get
     End Property

     ' recupera le note  del contratto di via principale
     Public ReadOnly Property ST_VP_NoteContratto() As SqlTypes.SqlString
          Get
               ' Same pattern as the notes above, but with its own flag and the ST_VP_ contract
               ' fields, so the two contracts load independently and reading one never loads the
               ' other.
               If (ST_VP_SwDatiContrattoCaricati_internal = False) Then
                    ST_VP_SwDatiContrattoCaricati_internal = True

                    ' Only the field set differs from the call above; the organization id is
                    ' shared by both sets.
                    Call CaricaDatiContratto(GB_SIDOrganizzazione_internal, ST_VP_SIDContratto_internal, ST_VP_DescrizioneContratto_internal, ST_VP_DataScadenzaContratto_internal, ST_VP_NumeroTicketMax_internal, ST_VP_NumeroTicketUsati_internal, ST_VP_NumeroTicketResidui_internal, ST_VP_NoteContratto_internal)
               End If

               Return ST_VP_NoteContratto_internal
          End Get
     End Property
#End Region

#Region "Proprieta Priorita"

     ''' <summary>
     ''' Returned as stored, with no load. It is an input to the priority and deadline loads below,
     ''' so it must be set before any of them is first read.
     ''' </summary>
     Public ReadOnly Property ST_SIDPriorità() As SqlTypes.SqlGuid
          Get
               Return ST_SIDPriorità_internal
          End Get
     End Property

     ''' <summary>
     ''' The ST_VP_ counterpart of ST_SIDPriorità, read by the ST_VP_ priority and deadline loads.
     ''' </summary>
     Public ReadOnly Property ST_VP_SIDPriorità() As SqlTypes.SqlGuid
          Get
               Return ST_VP_SIDPriorità_internal
          End Get
     End Property

     Public ReadOnly Property ST_DescrizionePriorità() As String
          Get
               ' The description and the three minute counts share this flag, so whichever of the
               ' four is read first makes the single CaricaDatiPriorità call for all of them.
               If (ST_SwDatiPrioritàCaricati_internal = False) Then
                    ST_SwDatiPrioritàCaricati_internal = True
                    ' The priority is looked up together with ST_SIDContratto_internal, yet
                    ' reading it does not trigger the contract load, so that id must already be
                    ' set. Changing either id after the first read does not change the cached
                    ' result.
                    Call CaricaDatiPriorità(GB_SIDOrganizzazione_internal, ST_SIDContratto_internal, ST_SIDPriorità_internal, ST_DescrizionePriorità_internal, ST_MinutiPrimaAssegnazione_internal, ST_MinutiPrimaLavorazione_internal, ST_MinutiChiusura_internal)
               End If
               Return ST_DescrizionePriorità_internal
          End Get
     End Property

     ''' <summary>
     ''' Loaded with the ST_VP_ contract and priority ids under the ST_VP_ priority flag.
     ''' </summary>
     Public ReadOnly Property ST_VP_DescrizionePriorità() As String
          Get
               If (ST_VP_SwDatiPrioritàCaricati_internal = False) Then
                    ST_VP_SwDatiPrioritàCaricati_internal = True

                    Call CaricaDatiPriorità(GB_SIDOrganizzazione_internal, ST_VP_SIDContratto_internal, ST_VP_SIDPriorità_internal, ST_VP_DescrizionePriorità_internal, ST_VP_MinutiPrimaAssegnazione_internal, ST_VP_MinutiPrimaLavorazione_internal, ST_VP_MinutiChiusura_internal)
               End If
               Return ST_VP_DescrizionePriorità_internal
          End Get
     End Property

     ''' <summary>
     ''' Int16 caps the minutes at 32767, about 22 days. The value is whatever the shared priority
     ''' load put in the field.
     ''' </summary>
     Public ReadOnly Property ST_MinutiPrimaAssegnazione() As Int16
          Get
               If (ST_SwDatiPrioritàCaricati_internal = False) Then
                    ST_SwDatiPrioritàCaricati_internal = True
                    Call CaricaDatiPriorità(GB_SIDOrganizzazione_internal, ST_SIDContratto_internal, ST_SIDPriorità_internal, ST_DescrizionePriorità_internal, ST_MinutiPrimaAssegnazione_internal, ST_MinutiPrimaLavorazione_internal, ST_MinutiChiusura_internal)
               End If
               Return ST_MinutiPrimaAssegnazione_internal
          End Get
     End Property

     ''' <summary>
     ''' Read after ST_VP_DescrizionePriorità, this returns the value cached by that earlier load
     ''' without a second call.
     ''' </summary>
     Public ReadOnly Property ST_VP_MinutiPrimaAssegnazione() As Int16
          Get
               If (ST_VP_SwDatiPrioritàCaricati_internal = False) Then
                    ST_VP_SwDatiPrioritàCaricati_internal = True
                    Call CaricaDatiPriorità(GB_SIDOrganizzazione_internal, ST_VP_SIDContratto_internal, ST_VP_SIDPriorità_internal, ST_VP_DescrizionePriorità_internal, ST_VP_MinutiPrimaAssegnazione_internal, ST_VP_MinutiPrimaLavorazione_internal, ST_VP_MinutiChiusura_internal)
               End If
               Return ST_VP_MinutiPrimaAssegnazione_internal
          End Get
     End Property

     ''' <summary>
     ''' Same load call as the other priority getters. Keep the argument lists identical, since
     ''' whichever getter runs first decides what all four return.
     ''' </summary>
     Public ReadOnly Property ST_MinutiPrimaLavorazione() As Int16
          Get
               If (ST_SwDatiPrioritàCaricati_internal = False) Then
                    ST_SwDatiPrioritàCaricati_internal = True
                    Call CaricaDatiPriorità(GB_SIDOrganizzazione_internal, ST_SIDContratto_internal, ST_SIDPriorità_internal, ST_DescrizionePriorità_internal, ST_MinutiPrimaAssegnazione_internal, ST_MinutiPrimaLavorazione_internal, ST_MinutiChiusura_internal)
               End If

               Return ST_MinutiPrimaLavorazione_internal
          End Get
     End Property

     ''' <summary>
     ''' Shares the ST_VP_ priority flag with the description and the other two ST_VP_ minute
     ''' counts.
     ''' </summary>
     Public ReadOnly Property ST_VP_MinutiPrimaLavorazione() As Int16
          Get
               If (ST_VP_SwDatiPrioritàCaricati_internal = False) Then
                    ST_VP_SwDatiPrioritàCaricati_internal = True
                    Call CaricaDatiPriorità(GB_SIDOrganizzazione_internal, ST_VP_SIDContratto_internal, ST_VP_SIDPriorità_internal, ST_VP_DescrizionePriorità_internal, ST_VP_MinutiPrimaAssegnazione_internal, ST_VP_MinutiPrimaLavorazione_internal, ST_VP_MinutiChiusura_internal)
               End If
               Return ST_VP_MinutiPrimaLavorazione_internal
          End Get
     End Property


     ''' <summary>
     ''' Completes the four values filled by one priority load of the ST_ set.
     ''' </summary>
     Public ReadOnly Property ST_MinutiChiusura() As Int16
          Get
               If (ST_SwDatiPrioritàCaricati_internal = False) Then
                    ST_SwDatiPrioritàCaricati_internal = True
                    Call CaricaDatiPriorità(GB_SIDOrganizzazione_internal, ST_SIDContratto_internal, ST_SIDPriorità_internal, ST_DescrizionePriorità_internal, ST_MinutiPrimaAssegnazione_internal, ST_MinutiPrimaLavorazione_internal, ST_MinutiChiusura_internal)
               End If
               Return ST_MinutiChiusura_internal
          End Get
     End Property

     ''' <summary>
     ''' Same flag and call as the three other ST_VP_ priority getters.
     ''' </summary>
     Public ReadOnly Property ST_VP_MinutiChiusura() As Int16
          Get
               If (ST_VP_SwDatiPrioritàCaricati_internal = False) Then
                    ST_VP_SwDatiPrioritàCaricati_internal = True
                    Call CaricaDatiPriorità(GB_SIDOrganizzazione_internal, ST_VP_SIDContratto_internal, ST_VP_SIDPriorità_internal, ST_VP_DescrizionePriorità_internal, ST_VP_MinutiPrimaAssegnazione_internal, ST_VP_MinutiPrimaLavorazione_internal, ST_VP_MinutiChiusura_internal)
               End If
               Return ST_VP_MinutiChiusura_internal
          End Get
     End Property

     ''' <summary>
     ''' The date and its status string share ST_SwDataMaxPrimaAssegnazioneCaricata_internal, so
     ''' reading either one first computes both through one LeggiDataMaxResponse call.
     ''' </summary>
     Public ReadOnly Property ST_DataMaxPrimaAssegnazione() As Date
          Get
               If (ST_SwDataMaxPrimaAssegnazioneCaricata_internal = False) Then
                    ST_SwDataMaxPrimaAssegnazioneCaricata_internal = True
                    ' The date arrives as the return value. The status field is passed as the last
                    ' argument, and the status getter relies on this call to fill it.
                    ST_DataMaxPrimaAssegnazione_internal = LeggiDataMaxResponse(GB_SIDOrganizzazione_internal, ST_SIDTipoChiamata_internal, ST_AnnoRiferimento_internal, ST_NumeroChiamata_internal, ST_SIDFornitoreSupporto_internal, ST_SIDContratto_internal, ST_SIDCopertura_internal, ST_SIDPriorità_internal, ST_DataApertura_internal, ST_DataMaxPrimaAssegnazioneStatus_internal)
               End If
               Return ST_DataMaxPrimaAssegnazione_internal
          End Get
     End Property

     ''' <summary>
     ''' Only supplier, contract, coverage and priority switch to ST_VP_ fields. ST_SIDTipoChiamata,
     ''' ST_AnnoRiferimento, ST_NumeroChiamata and ST_DataApertura stay the shared ST_ fields.
     ''' </summary>
     Public ReadOnly Property ST_VP_DataMaxPrimaAssegnazione() As Date
          Get
               If (ST_VP_SwDataMaxPrimaAssegnazioneCaricata_internal = False) Then
                    ST_VP_SwDataMaxPrimaAssegnazioneCaricata_internal = True
                    ' The result goes to the ST_VP_ date and status fields, kept apart from the
                    ' ST_ values above.
                    ST_VP_DataMaxPrimaAssegnazione_internal = LeggiDataMaxResponse(GB_SIDOrganizzazione_internal, ST_SIDTipoChiamata_internal, ST_AnnoRiferimento_internal, ST_NumeroChiamata_internal, ST_VP_SIDFornitoreSupporto_internal, ST_VP_SIDContratto_internal, ST_VP_SIDCopertura_internal, ST_VP_SIDPriorità_internal, ST_DataApertura_internal, ST_VP_DataMaxPrimaAssegnazioneStatus_internal)
               End If
               Return ST_VP_DataMaxPrimaAssegnazione_internal
          End Get
     End Property

     ''' <summary>
     ''' Repeats the date getter's load exactly, so reads in either order give the same pair. The
     ''' assignment to the date field here is what keeps the date cached when the status is read
     ''' first.
     ''' </summary>
     Public ReadOnly Property ST_DataMaxPrimaAssegnazioneStatus() As String
          Get
               If (ST_SwDataMaxPrimaAssegnazioneCaricata_internal = False) Then
                    ST_SwDataMaxPrimaAssegnazioneCaricata_internal = True
                    ST_DataMaxPrimaAssegnazione_internal = LeggiDataMaxResponse(GB_SIDOrganizzazione_internal, ST_SIDTipoChiamata_internal, ST_AnnoRiferimento_internal, ST_NumeroChiamata_internal, ST_SIDFornitoreSupporto_internal, ST_SIDContratto_internal, ST_SIDCopertura_internal, ST_SIDPriorità_internal, ST_DataApertura_internal, ST_DataMaxPrimaAssegnazioneStatus_internal)
               End If
               Return ST_DataMaxPrimaAssegnazioneStatus_internal
          End Get
     End Property

     ''' <summary>
     ''' Shares its flag with ST_VP_DataMaxPrimaAssegnazione, so any change to one getter's call
     ''' must be copied to the other.
     ''' </summary>
     Public ReadOnly Property ST_VP_DataMaxPrimaAssegnazioneStatus() As String
          Get
               If (ST_VP_SwDataMaxPrimaAssegnazioneCaricata_internal = False) Then
                    ST_VP_SwDataMaxPrimaAssegnazioneCaricata_internal = True
                    ST_VP_DataMaxPrimaAssegnazione_internal = LeggiDataMaxResponse(GB_SIDOrganizzazione_internal, ST_SIDTipoChiamata_internal, ST_AnnoRiferimento_internal, ST_NumeroChiamata_internal, ST_VP_SIDFornitoreSupporto_internal, ST_VP_SIDContratto_internal, ST_VP_SIDCopertura_internal, ST_VP_SIDPriorità_internal, ST_DataApertura_internal, ST_VP_DataMaxPrimaAssegnazioneStatus_internal)
               End If
               Return ST_VP_DataMaxPrimaAssegnazioneStatus_internal
          End Get
     End Property


     ''' <summary>
     ''' Computed by LeggiDataMaxStartProcessing from the same inputs as the response deadline, but
     ''' cached under its own flag, so reading one deadline never computes another.
     ''' </summary>
     Public ReadOnly Property ST_DataMaxPrimaLavorazione() As Date
          Get
               If (ST_SwDataMaxPrimaLavorazioneCaricata_internal = False) Then
                    ST_SwDataMaxPrimaLavorazioneCaricata_internal = True
                    ' As with the response deadline, the return value fills the date, and the last
                    ' argument is the status field read by ST_DataMaxPrimaLavorazioneStatus.
                    ST_DataMaxPrimaLavorazione_internal = LeggiDataMaxStartProcessing(GB_SIDOrganizzazione_internal, ST_SIDTipoChiamata_internal, ST_AnnoRiferimento_internal, ST_NumeroChiamata_internal, ST_SIDFornitoreSupporto_internal, ST_SIDContratto_internal, ST_SIDCopertura_internal, ST_SIDPriorità_internal, ST_DataApertura_internal, ST_DataMaxPrimaLavorazioneStatus_internal)
               End If
               Return ST_DataMaxPrimaLavorazione_internal
          End Get
     End Property

     ''' <summary>
     ''' Takes ST_SIDTipoChiamata, ST_AnnoRiferimento, ST_NumeroChiamata and ST_DataApertura from
     ''' the ST_ fields, and supplier, contract, coverage and priority from the ST_VP_ fields.
     ''' </summary>
     Public ReadOnly Property ST_VP_DataMaxPrimaLavorazione() As Date
          Get
               If (ST_VP_SwDataMaxPrimaLavorazioneCaricata_internal = False) Then
                    ST_VP_SwDataMaxPrimaLavorazioneCaricata_internal = True
                    ST_VP_DataMaxPrimaLavorazione_internal = LeggiDataMaxStartProcessing(GB_SIDOrganizzazione_internal, ST_SIDTipoChiamata_internal, ST_AnnoRiferimento_internal, ST_NumeroChiamata_internal, ST_VP_SIDFornitoreSupporto_internal, ST_VP_SIDContratto_internal, ST_VP_SIDCopertura_internal, ST_VP_SIDPriorità_internal, ST_DataApertura_internal, ST_VP_DataMaxPrimaLavorazioneStatus_internal)
               End If
               Return ST_VP_DataMaxPrimaLavorazione_internal
          End Get
     End Property

     ''' <summary>
     ''' Makes the same call as the date getter and also stores the date, so both stay consistent
     ''' whichever is read first.
     ''' </summary>
     Public ReadOnly Property ST_DataMaxPrimaLavorazioneStatus() As String
          Get
               If (ST_SwDataMaxPrimaLavorazioneCaricata_internal = False) Then
                    ST_SwDataMaxPrimaLavorazioneCaricata_internal = True
                    ST_DataMaxPrimaLavorazione_internal = LeggiDataMaxStartProcessing(GB_SIDOrganizzazione_internal, ST_SIDTipoChiamata_internal, ST_AnnoRiferimento_internal, ST_NumeroChiamata_internal, ST_SIDFornitoreSupporto_internal, ST_SIDContratto_internal, ST_SIDCopertura_internal, ST_SIDPriorità_internal, ST_DataApertura_internal, ST_DataMaxPrimaLavorazioneStatus_internal)
               End If
               Return ST_DataMaxPrimaLavorazioneStatus_internal
          End Get
     End Property

     ''' <summary>
     ''' Paired with ST_VP_DataMaxPrimaLavorazione through one flag and one call.
     ''' </summary>
     Public ReadOnly Property ST_VP_DataMaxPrimaLavorazioneStatus() As String
          Get
               If (ST_VP_SwDataMaxPrimaLavorazioneCaricata_internal = False) Then
                    ST_VP_SwDataMaxPrimaLavorazioneCaricata_internal = True
                    ST_VP_DataMaxPrimaLavorazione_internal = LeggiDataMaxStartProcessing(GB_SIDOrganizzazione_internal, ST_SIDTipoChiamata_internal, ST_AnnoRiferimento_internal, ST_NumeroChiamata_internal, ST_VP_SIDFornitoreSupporto_internal, ST_VP_SIDContratto_internal, ST_VP_SIDCopertura_internal, ST_VP_SIDPriorità_internal, ST_DataApertura_internal, ST_VP_DataMaxPrimaLavorazioneStatus_internal)
               End If
               Return ST_VP_DataMaxPrimaLavorazioneStatus_internal
          End Get
     End Property


     ''' <summary>
     ''' LeggiDataMaxFix receives the same inputs as the other deadline loaders, and its last
     ''' argument fills ST_DataMaxChiusuraStatus_internal alongside the returned date.
     ''' </summary>
     Public ReadOnly Property ST_DataMaxChiusura() As Date
          Get
               If (ST_SwDataMaxChiusuraCaricata_internal = False) Then
                    ST_SwDataMaxChiusuraCaricata_internal = True
                    ST_DataMaxChiusura_internal = LeggiDataMaxFix(GB_SIDOrganizzazione_internal, ST_SIDTipoChiamata_internal, ST_AnnoRiferimento_internal, ST_NumeroChiamata_internal, ST_SIDFornitoreSupporto_internal, ST_SIDContratto_internal, ST_SIDCopertura_internal, ST_SIDPriorità_internal, ST_DataApertura_internal, ST_DataMaxChiusuraStatus_internal)
               End If
               Return ST_DataMaxChiusura_internal
          End Get
     End Property

     ''' <summary>
     ''' Mixes the shared ST_ fields and the ST_VP_ fields the same way as the other ST_VP_
     ''' deadlines.
     ''' </summary>
     Public ReadOnly Property ST_VP_DataMaxChiusura() As Date
          Get
               If (ST_VP_SwDataMaxChiusuraCaricata_internal = False) Then
                    ST_VP_SwDataMaxChiusuraCaricata_internal = True
                    ' The result stays cached for the life of the object; later changes to the
                    ' ST_VP_ priority or to ST_DataApertura_internal do not recompute it.
                    ST_VP_DataMaxChiusura_internal = LeggiDataMaxFix(GB_SIDOrganizzazione_internal, ST_SIDTipoChiamata_internal, ST_AnnoRiferimento_internal, ST_NumeroChiamata_internal, ST_VP_SIDFornitoreSupporto_internal, ST_VP_SIDContratto_internal, ST_VP_SIDCopertura_internal, ST_VP_SIDPriorità_internal, ST_DataApertura_internal, ST_VP_DataMaxChiusuraStatus_internal)
               End If
               Return ST_VP_DataMaxChiusura_internal
          End Get
     End Property


#End Region

#End Region

End Class
