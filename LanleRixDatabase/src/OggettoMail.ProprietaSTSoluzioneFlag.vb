Partial Friend Class OggettoMail

    ''' <summary>
    ''' (System.Data.SqlTypes.SqlString) Descrizione del tipo di soluzione proposta in prima battuta dell'email. Sp_UTENTE_LeggiTipoSoluzione3Chiamata.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property ST_VP_DescrizioneTipoSoluzione1() As System.Data.SqlTypes.SqlString
        Get
            ' The description is fetched from the database on first read and then cached. The flag
            ' is set before the lookup, so a failing lookup is not retried. Each VP_ property
            ' keeps its own flag and field apart from its non-VP_ twin, so loading one never fills
            ' the other.
            If Not ST_VP_SwDatiTipoSoluzione1Caricati_internal Then
                ST_VP_SwDatiTipoSoluzione1Caricati_internal = True
                CaricaDatiTipoSoluzione1(GB_SIDOrganizzazione_internal, ST_VP_SIDTipoSoluzione1_internal, ST_VP_DescrizioneTipoSoluzione1_internal)
            End If
            Return ST_VP_DescrizioneTipoSoluzione1_internal
        End Get
    End Property

    ''' <summary>
    ''' (System.Data.SqlTypes.SqlGuid) Chiave del tipo di soluzione proposta in seconda battuta dell'email.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property ST_SIDTipoSoluzione2() As System.Data.SqlTypes.SqlGuid
        Get
            Return ST_SIDTipoSoluzione2_internal
        End Get
    End Property

    ''' <summary>
    ''' (System.Data.SqlTypes.SqlGuid) Chiave che indica il tipo di soluzione proposta in seconda battuta dell'email
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property ST_VP_SIDTipoSoluzione2() As System.Data.SqlTypes.SqlGuid
        Get
            Return ST_VP_SIDTipoSoluzione2_internal
        End Get
    End Property

    ''' <summary>
    ''' (System.Data.SqlTypes.SqlString) Descrizione della tipologia di soluzione proposta in seconda battuta dell'email. Sp_UTENTE_LeggiTipoSoluzione4Chiamata.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property ST_DescrizioneTipoSoluzione2() As System.Data.SqlTypes.SqlString
        Get
            If Not ST_SwDatiTipoSoluzione2Caricati_internal Then
                ST_SwDatiTipoSoluzione2Caricati_internal = True
                ' The second-level solution type is looked up with the first-level key as its
                ' parent, followed by its own key. The description therefore depends on both keys
                ' together.
                CaricaDatiTipoSoluzione2(GB_SIDOrganizzazione_internal, ST_SIDTipoSoluzione1_internal, ST_SIDTipoSoluzione2_internal, ST_DescrizioneTipoSoluzione2_internal)
            End If
            Return ST_DescrizioneTipoSoluzione2_internal
        End Get
    End Property

    ''' <summary>
    ''' (System.Data.SqlTypes.SqlString) Descrizione della tipologia di soluzione proposta in seconda battuta dell'email. Sp_UTENTE_LeggiTipoSoluzione4Chiamata.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property ST_VP_DescrizioneTipoSoluzione2() As System.Data.SqlTypes.SqlString
        Get
            If Not ST_VP_SwDatiTipoSoluzione2Caricati_internal Then
                ST_VP_SwDatiTipoSoluzione2Caricati_internal = True
                ' This takes the same chain as ST_DescrizioneTipoSoluzione2 but reads only VP_
                ' keys. Parent and child therefore come from the same set of fields.
                CaricaDatiTipoSoluzione2(GB_SIDOrganizzazione_internal, ST_VP_SIDTipoSoluzione1_internal, ST_VP_SIDTipoSoluzione2_internal, ST_VP_DescrizioneTipoSoluzione2_internal)
            End If
            Return ST_VP_DescrizioneTipoSoluzione2_internal
        End Get
    End Property

    ''' <summary>
    ''' (System.Data.SqlTypes.SqlGuid) Chiave della tipologia di soluzione proposta in terza battuta.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property ST_SIDTipoSoluzione3() As System.Data.SqlTypes.SqlGuid
        Get
            Return ST_SIDTipoSoluzione3_internal
        End Get
    End Property

    ''' <summary>
    ''' (System.Data.SqlTypes.SqlGuid) Chiave della tipologia di soluzione proposta in terza battuta.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property ST_VP_SIDTipoSoluzione3() As System.Data.SqlTypes.SqlGuid
        Get
            Return ST_VP_SIDTipoSoluzione3_internal
        End Get
    End Property

    ''' <summary>
    ''' (System.Data.SqlTypes.SqlString) Descrizione della tipologia di soluzione proposta in terza battuta.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property ST_DescrizioneTipoSoluzione3() As System.Data.SqlTypes.SqlString
        Get
            If Not ST_SwDatiTipoSoluzione3Caricati_internal Then
                ST_SwDatiTipoSoluzione3Caricati_internal = True
                ' The third-level lookup passes both ancestors, first and second level, ahead of
                ' its own key, in that order.
                CaricaDatiTipoSoluzione3(GB_SIDOrganizzazione_internal, ST_SIDTipoSoluzione1_internal, ST_SIDTipoSoluzione2_internal, ST_SIDTipoSoluzione3_internal, ST_DescrizioneTipoSoluzione3_internal)
            End If
            Return ST_DescrizioneTipoSoluzione3_internal
        End Get
    End Property

    ''' <summary>
    ''' (System.Data.SqlTypes.SqlString) Descrizione della tipologia di soluzione proposta in terza battuta.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property ST_VP_DescrizioneTipoSoluzione3() As System.Data.SqlTypes.SqlString
        Get
            If Not ST_VP_SwDatiTipoSoluzione3Caricati_internal Then
                ST_VP_SwDatiTipoSoluzione3Caricati_internal = True
                ' Only VP_ keys are used here for all three levels, and the result is cached under
                ' the VP_ flag.
                CaricaDatiTipoSoluzione3(GB_SIDOrganizzazione_internal, ST_VP_SIDTipoSoluzione1_internal, ST_VP_SIDTipoSoluzione2_internal, ST_VP_SIDTipoSoluzione3_internal, ST_VP_DescrizioneTipoSoluzione3_internal)
            End If
            Return ST_VP_DescrizioneTipoSoluzione3_internal
        End Get
    End Property

    ''' <summary>
    ''' (System.Data.SqlTypes.SqlString) Note di soluzione dell'chiamata.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property ST_NoteSoluzione() As System.Data.SqlTypes.SqlString
        Get
            Return ST_NoteSoluzione_internal
        End Get
    End Property

    ''' <summary>
    ''' (System.Data.SqlTypes.SqlString) Note di soluzione dell'chiamata.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property ST_VP_NoteSoluzione() As System.Data.SqlTypes.SqlString
        Get
            Return ST_VP_NoteSoluzione_internal
        End Get
    End Property

    ''' <summary>
    ''' (System.Data.SqlTypes.SqlGuid) Codice identificativo SID del Flag 1 assegnato alla Chiamata.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property ST_SIDFlag1() As System.Data.SqlTypes.SqlGuid
        Get
            Return ST_SIDFlag1_internal
        End Get
    End Property

    ''' <summary>
    ''' (System.Data.SqlTypes.SqlGuid) Codice identificativo SID del Flag 1 assegnato alla Chiamata.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property ST_VP_SIDFlag1() As System.Data.SqlTypes.SqlGuid
        Get
            Return ST_VP_SIDFlag1_internal
        End Get
    End Property

    ''' <summary>
    ''' (System.Data.SqlTypes.SqlString) Descrizione del Flag 1 assegnato alla Chiamata.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property ST_DescrizioneFlag1() As String
        Get
            If Not ST_SwDatiFlag1Caricati_internal Then
                ST_SwDatiFlag1Caricati_internal = True
                ' A flag description is resolved by the organisation and the flag key alone, with
                ' no parent key. The notes of the flag come with the object and need no lookup.
                CaricaDatiFlag1(GB_SIDOrganizzazione_internal, ST_SIDFlag1_internal, ST_DescrizioneFlag1_internal)
            End If
            Return ST_DescrizioneFlag1_internal
        End Get
    End Property

    ''' <summary>
    ''' (System.Data.SqlTypes.SqlString) Descrizione del Flag 1 assegnato alla Chiamata.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property ST_VP_DescrizioneFlag1() As String
        Get
            If Not ST_VP_SwDatiFlag1Caricati_internal Then
                ST_VP_SwDatiFlag1Caricati_internal = True
                ' The VP_ flag key is looked up the same way, with its own cache flag.
                CaricaDatiFlag1(GB_SIDOrganizzazione_internal, ST_VP_SIDFlag1_internal, ST_VP_DescrizioneFlag1_internal)
            End If
            Return ST_VP_DescrizioneFlag1_internal
        End Get
    End Property

    ''' <summary>
    ''' (System.Data.SqlTypes.SqlString) Note associate con il Flag 1 assegnato alla Chiamata.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property ST_NoteFlag1() As String
        Get
            Return ST_NoteFlag1_internal
        End Get
    End Property

    ''' <summary>
    ''' (System.Data.SqlTypes.SqlString) Note associate con il Flag 1 assegnato alla Chiamata. (N.B. in Visualizza Prima)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property ST_VP_NoteFlag1() As String
        Get
            Return ST_VP_NoteFlag1_internal
        End Get
    End Property

    ''' <summary>
    ''' (System.Data.SqlTypes.SqlGuid) Codice identificativo SID del Flag 2 assegnato alla Chiamata.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property ST_SIDFlag2() As System.Data.SqlTypes.SqlGuid
        Get
            Return ST_SIDFlag2_internal
        End Get
    End Property

    ''' <summary>
    ''' (System.Data.SqlTypes.SqlGuid) Codice identificativo SID del Flag 2 assegnato alla Chiamata. (N.B. in Visualizza Prima)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property ST_VP_SIDFlag2() As System.Data.SqlTypes.SqlGuid
        Get
            Return ST_VP_SIDFlag2_internal
        End Get
    End Property

    ''' <summary>
    ''' (System.Data.SqlTypes.SqlString) Descrizione del Flag 2 assegnato alla Chiamata.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property ST_DescrizioneFlag2() As String
        Get
            If Not ST_SwDatiFlag2Caricati_internal Then
                ST_SwDatiFlag2Caricati_internal = True
                CaricaDatiFlag2(GB_SIDOrganizzazione_internal, ST_SIDFlag2, ST_DescrizioneFlag2_internal)
            End If
            Return ST_DescrizioneFlag2_internal
        End Get
    End Property

    ''' <summary>
    ''' (System.Data.SqlTypes.SqlString) Descrizione del Flag 2 assegnato alla Chiamata.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property ST_VP_DescrizioneFlag2() As String
        Get
            If Not ST_VP_SwDatiFlag2Caricati_internal Then
                ST_VP_SwDatiFlag2Caricati_internal = True
                CaricaDatiFlag2(GB_SIDOrganizzazione_internal, ST_VP_SIDFlag2, ST_VP_DescrizioneFlag2_internal)
            End If
            Return ST_VP_DescrizioneFlag2_internal
        End Get
    End Property

    ''' <summary>
    ''' (System.Data.SqlTypes.SqlString) Note associate con il Flag 2 assegnato alla Chiamata.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property ST_NoteFlag2() As String
        Get
            Return ST_NoteFlag2_internal
        End Get
    End Property

    ''' <summary>
    ''' (System.Data.SqlTypes.SqlString) Note associate con il Flag 2 assegnato alla Chiamata. (N.B. in Visualizza Prima)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property ST_VP_NoteFlag2() As String
        Get
            Return ST_VP_NoteFlag2_internal
        End Get
    End Property

    ''' <summary>
    ''' (System.Data.SqlTypes.SqlGuid) Codice identificativo SID del Flag 3 assegnato alla Chiamata.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property ST_SIDFlag3() As System.Data.SqlTypes.SqlGuid
        Get
            Return ST_SIDFlag3_internal
        End Get
    End Property

    ''' <summary>
    ''' (System.Data.SqlTypes.SqlGuid) Codice identificativo SID del Flag 3 assegnato alla Chiamata. (N.B. in Visualizza Prima)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property ST_VP_SIDFlag3() As System.Data.SqlTypes.SqlGuid
        Get
            Return ST_VP_SIDFlag3_internal
        End Get
    End Property

    ''' <summary>
    ''' (System.Data.SqlTypes.SqlString) Descrizione del Flag 3 assegnato alla Chiamata.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property ST_DescrizioneFlag3() As String
        Get
            If Not ST_SwDatiFlag3Caricati_internal Then
                ST_SwDatiFlag3Caricati_internal = True
                CaricaDatiFlag3(GB_SIDOrganizzazione_internal, ST_SIDFlag3_internal, ST_DescrizioneFlag3_internal)
            End If
            Return ST_DescrizioneFlag3_internal
        End Get
    End Property

    ''' <summary>
    ''' (System.Data.SqlTypes.SqlString) Descrizione del Flag 3 assegnato alla Chiamata.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property ST_VP_DescrizioneFlag3() As String
        Get
            If Not ST_VP_SwDatiFlag3Caricati_internal Then
                ST_VP_SwDatiFlag3Caricati_internal = True
                CaricaDatiFlag3(GB_SIDOrganizzazione_internal, ST_VP_SIDFlag3_internal, ST_VP_DescrizioneFlag3_internal)
            End If
            Return ST_VP_DescrizioneFlag3_internal
        End Get
    End Property

    ''' <summary>
    ''' (System.Data.SqlTypes.SqlString) Note associate con il Flag 3 assegnato alla Chiamata.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property ST_NoteFlag3() As String
        Get
            Return ST_NoteFlag3_internal
        End Get
    End Property

    ''' <summary>
    ''' (System.Data.SqlTypes.SqlString) Note associate con il Flag 3 assegnato alla Chiamata. (N.B. in Visualizza Prima)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property ST_VP_NoteFlag3() As String
        Get
            Return ST_VP_NoteFlag3_internal
        End Get
    End Property

    ''' <summary>
    ''' (System.Data.SqlTypes.SqlString) Login dell'Operatore che ha effettuato l'ultima modifica all'Oggetto.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property ST_LoginOperatoreModifica() As String
        Get
            Return ST_LoginOperatoreModifica_internal
        End Get
    End Property

    ''' <summary>
    ''' (System.Data.SqlTypes.SqlString) Login dell'Operatore che ha effettuato l'ultima modifica all'Oggetto. (N.B. in Visualizza Prima)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property ST_VP_LoginOperatoreModifica() As String
        Get
            Return ST_VP_LoginOperatoreModifica_internal
        End Get
    End Property

    ''' <summary>
    ''' (System.Data.SqlTypes.SqlString) Immagine in formato stringa 64 dell'Operatore che ha effettuato l'ultima modifica all'Oggetto.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property ST_LoginOperatoreModifica_Immagine64() As String
        Get
            If Not ST_SwDatiLoginOperatoreModifica_Immagine64_Caricata_internal Then
                ST_SwDatiLoginOperatoreModifica_Immagine64_Caricata_internal = True
                ' The image is keyed by the operator's login, not by an operator SID. The image
                ' and the description of the same operator each have their own flag and lookup. So
                ' reading both costs two queries.
                CaricaImmagine64Operatore(GB_SIDOrganizzazione, ST_LoginOperatoreModifica, ST_LoginOperatoreModifica_Immagine64_internal)
            End If
            Return ST_LoginOperatoreModifica_Immagine64_internal
        End Get
    End Property

    ''' <summary>
    ''' (System.Data.SqlTypes.SqlString) Immagine in formato stringa 64 dell'Operatore che ha effettuato l'ultima modifica all'Oggetto. (N.B. in Visualizza Prima)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property ST_VP_LoginOperatoreModifica_Immagine64() As String
        Get
            If Not ST_VP_SwDatiLoginOperatoreModifica_Immagine64_Caricata_internal Then
                ST_VP_SwDatiLoginOperatoreModifica_Immagine64_Caricata_internal = True
                ' The VP_ login is used here, and its image is cached apart from the one for
                ' ST_LoginOperatoreModifica.
                CaricaImmagine64Operatore(GB_SIDOrganizzazione, ST_VP_LoginOperatoreModifica, ST_VP_LoginOperatoreModifica_Immagine64_internal)
            End If
            Return ST_VP_LoginOperatoreModifica_Immagine64_internal
        End Get
    End Property

    ''' <summary>
    ''' (System.Data.SqlTypes.SqlString) Descrizione dell'Operatore che ha effettuato l'ultima modifica all'Oggetto.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property ST_LoginOperatoreModifica_Descrizione() As String
        Get
            If Not ST_SwDatiLoginOperatoreModifica_Descrizione_Caricata_internal Then
                ST_SwDatiLoginOperatoreModifica_Descrizione_Caricata_internal = True
                ' Having loaded the image does not load this description. This property runs its
                ' own lookup by the same login the first time it is read.
                CaricaDescrizioneOperatore(GB_SIDOrganizzazione, ST_LoginOperatoreModifica, ST_LoginOperatoreModifica_Descrizione_internal)
            End If
            Return ST_LoginOperatoreModifica_Descrizione_internal
        End Get
    End Property

    ''' <summary>
    ''' (System.Data.SqlTypes.SqlString) Descrizione dell'Operatore che ha effettuato l'ultima modifica all'Oggetto. (N.B. in Visualizza Prima)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property ST_VP_LoginOperatoreModifica_Descrizione() As String
        Get
            If Not ST_VP_SwDatiLoginOperatoreModifica_Descrizione_Caricata_internal Then
                ST_VP_SwDatiLoginOperatoreModifica_Descrizione_Caricata_internal = True
                ' This is the VP_ counterpart, keyed by the VP_ login and cached under its own
                ' flag.
                CaricaDescrizioneOperatore(GB_SIDOrganizzazione, ST_VP_LoginOperatoreModifica, ST_VP_LoginOperatoreModifica_Descrizione_internal)
            End If
            Return ST_VP_LoginOperatoreModifica_Descrizione_internal
        End Get
    End Property

    ''' <summary>
    ''' (System.Data.SqlTypes.SqlDateTime) Data e ora dell'ultima modifica all'Oggetto.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property ST_DataModifica() As System.Data.SqlTypes.SqlDateTime
        Get
            Return ST_DataModifica_internal
        End Get
    End Property

    ''' <summary>
    ''' (System.Data.SqlTypes.SqlDateTime) Data e ora dell'ultima modifica all'Oggetto. (N.B. in Visualizza Prima)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property ST_VP_DataModifica() As System.Data.SqlTypes.SqlDateTime
        Get
            Return ST_VP_DataModifica_internal
        End Get
    End Property

    ''' <summary>
    ''' (System.Data.SqlTypes.SqlString) Nome dell'operatore che ha eliminato l'chiamata.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property ST_LoginOperatoreEliminazione() As String
        Get
            Return ST_LoginOperatoreEliminazione_internal
        End Get
    End Property

    ''' <summary>
    ''' Legge l'immagine in formato stringa 64 dell'Operatore che ha eliminato l'chiamata.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property ST_LoginOperatoreEliminazione_Immagine64() As String
        Get
            If Not ST_SwDatiLoginOperatoreEliminazione_Immagine64_Caricata_internal Then
                ST_SwDatiLoginOperatoreEliminazione_Immagine64_Caricata_internal = True
                ' This is the same image lookup as for the last modifier, but keyed by the login
                ' of the operator who deleted the ticket.
                CaricaImmagine64Operatore(GB_SIDOrganizzazione, ST_LoginOperatoreEliminazione, ST_LoginOperatoreEliminazione_Immagine64_internal)
            End If
            Return ST_LoginOperatoreEliminazione_Immagine64_internal
        End Get
    End Property

    ''' <summary>
    ''' (System.Data.SqlTypes.SqlString) Descrizione dell'Operatore che ha eliminato l'chiamata.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property ST_LoginOperatoreEliminazione_Descrizione() As String
        Get
            If Not ST_SwDatiLoginOperatoreEliminazione_Descrizione_Caricata_internal Then
                ST_SwDatiLoginOperatoreEliminazione_Descrizione_Caricata_internal = True
                ' The description of the deleting operator is fetched by its login on first read
                ' and cached after that.
                CaricaDescrizioneOperatore(GB_SIDOrganizzazione, ST_LoginOperatoreEliminazione, ST_LoginOperatoreEliminazione_Descrizione_internal)
            End If
            Return ST_LoginOperatoreEliminazione_Descrizione_internal
        End Get
    End Property

    ''' <summary>
    ''' (System.Data.SqlTypes.SqlDateTime) Data e ora dell'eliminazione dell'chiamata.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property ST_DataEliminazione() As System.Data.SqlTypes.SqlDateTime
        Get
            Return ST_DataEliminazione_internal
        End Get
    End Property

#Region "Dati della Postazione Ultima Condivisione Assegnata all'Chiamata all'Oggetto e funzioni accessorie"
    ''' <summary>
    ''' One call to LeggiValoriPostazione fills every STS_ field of the workstation at once. Every
    ''' STS_ getter except STS_SIDPostazioneUltimaCondivisione calls this method first. So the first
    ''' STS_ property read pays for the whole load, and the rest only return cached fields. After
    ''' the first call, repeated calls do nothing.
    ''' </summary>
    Public Sub CaricaDatiUltimaPostazioneCondivisaTicketSupporto()
        ' GB_SIDUtenteCorrente is a local that only fills its argument slot in the read below.
        ' Whatever the read leaves in it is dropped when the method returns, and no field of this
        ' object receives it.
        Dim GB_SIDUtenteCorrente As System.Data.SqlTypes.SqlGuid
        GB_SIDUtenteCorrente = AAA_Funzioni_Visual_Basic.GUID_NULLO
        ' The flag is set before the read, not after it. If LeggiValoriPostazione throws, later
        ' calls will not try again, and the STS_ fields keep whatever values they held before. It
        ' also stops a getter used inside the load from starting a second load.
        If Not STS_SwDatiTicketSupportoPostazioneUltimaCondivisioneCaricati_internal Then
            STS_SwDatiTicketSupportoPostazioneUltimaCondivisioneCaricati_internal = True
            ' Only the organisation and STS_SIDPostazioneUltimaCondivisione_internal go in as
            ' inputs; every later argument receives a value. The workstation key must already be
            ' set when the first STS_ property is read, because that read is the only load. The
            ' arguments are positional and many neighbours share a type. Inserting or swapping one
            ' still compiles, but it shifts each later value into the wrong field.
            Me.LeggiValoriPostazione(Me.GB_SIDOrganizzazione_internal,
                                     Me.STS_SIDPostazioneUltimaCondivisione_internal,
                                     Me.STS_SIDArea_internal,
                                     Me.STS_SIDSito_internal,
                                     Me.STS_SIDBuilding_internal,
                                     Me.STS_SIDPiano_internal,
                                     Me.STS_SIDRoom_internal,
                                     Me.STS_SIDTipoPostazione_internal,
                                     Me.STS_MatricolaAziendale_internal,
                                     Me.STS_Prefisso_internal,
                                     Me.STS_DescrizionePostazione_internal,
                                     Me.STS_Ruolo_internal,
                                     Me.STS_LoginUtenteDominioAssociato_internal,
                                     Me.STS_ArrayImmagineUtente_internal,
                                     Me.STS_Telefono_internal,
                                     Me.STS_Telefono2_internal,
                                     Me.STS_TelefonoMobile_internal,
                                     Me.STS_TelefonoFax_internal,
                                     Me.STS_TelefonoAbitazione_internal,
                                     Me.STS_TelefonoAbitazione2_internal,
                                     Me.STS_eMail_internal,
                                     Me.STS_Dipartimento_internal,
                                     Me.STS_NotePostazione_internal,
                                     Me.STS_SIDCentroCosto_internal,
                                     Me.STS_SIDCentroSubCosto_internal,
                                     Me.STS_SIDCentroSubSubCosto_internal,
                                     Me.STS_AttivaAssistenza_internal,
                                     Me.STS_AttivaAggiornamentoAutomatico_internal,
                                     Me.STS_DataUltimoAggiornamentoAutomatico_internal,
                                     GB_SIDUtenteCorrente,
                                     Me.STS_SIDFornitoreSupporto_internal,
                                     Me.STS_SIDContratto_internal,
                                     Me.STS_SIDPriorità_internal,
                                     Me.STS_SIDCopertura_internal,
                                     Me.STS_SIDTipoGruppoSupporto1_internal,
                                     Me.STS_SIDTipoGruppoSupporto2_internal,
                                     Me.STS_SIDGruppoSupporto_internal,
                                     Me.STS_SIDFlag1Postazione_internal,
                                     Me.STS_NoteFlag1Postazione_internal,
                                     Me.STS_SIDFlag2Postazione_internal,
                                     Me.STS_NoteFlag2Postazione_internal,
                                     Me.STS_SIDFlag3Postazione_internal,
                                     Me.STS_NoteFlag3Postazione_internal,
                                     Me.STS_LoginOperatoreModifica_internal,
                                     Me.STS_DataModifica_internal,
                                     Me.STS_LoginOperatoreCreazione_internal,
                                     Me.STS_DataCreazione_internal)
        End If

    End Sub

    ''' <summary>
    ''' (System.Data.SqlTypes.SqlGuid) Chiave univoca dell'Area della Postazione Ultima Condivisione Assegnata all'Chiamata all'Oggetto.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property STS_SIDArea() As System.Data.SqlTypes.SqlGuid
        Get
            ' Every STS_ key getter loads the whole workstation first, so the key returned is the
            ' one that load filled in.
            Call CaricaDatiUltimaPostazioneCondivisaTicketSupporto()
            Return STS_SIDArea_internal
        End Get
    End Property

    ''' <summary>
    ''' (System.Data.SqlTypes.SqlString) Descrizione dell'Area assegnata alla Postazione Ultima Condivisione Assegnata all'Chiamata.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property STS_DescrizioneArea() As System.Data.SqlTypes.SqlString
        Get
            ' The workstation load has to run before the area flag is checked. CaricaDatiArea
            ' reads STS_SIDArea_internal, and only that load fills it. If the two steps were
            ' swapped, the lookup would use an unloaded key, and with its flag already set it
            ' would never look again.
            CaricaDatiUltimaPostazioneCondivisaTicketSupporto()
            If Not STS_SwDatiAreaCaricati_internal Then
                STS_SwDatiAreaCaricati_internal = True
                CaricaDatiArea(Me.GB_SIDOrganizzazione_internal, Me.STS_SIDArea_internal, Me.STS_DescrizioneArea_internal)
            End If
            Return Me.STS_DescrizioneArea_internal
        End Get
    End Property

    ''' <summary>
    ''' (System.Data.SqlTypes.SqlGuid) Chiave Univoca Universale del Sito della Postazione Ultima Condivisione Assegnata all'Chiamata all'Oggetto.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property STS_SIDSito() As System.Data.SqlTypes.SqlGuid
        Get
            Call CaricaDatiUltimaPostazioneCondivisaTicketSupporto()
            Return STS_SIDSito_internal
        End Get
    End Property

    ''' <summary>
    ''' (System.Data.SqlTypes.SqlString) Descrizione del Sito della Postazione Ultima Condivisione Assegnata all'Chiamata all'Oggetto.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property STS_DescrizioneSito() As System.Data.SqlTypes.SqlString
        Get
            ' The workstation load has to come first because the site lookup needs both the area
            ' key and the site key it fills.
            Call CaricaDatiUltimaPostazioneCondivisaTicketSupporto()
            If Not STS_SwDatiSitoCaricati_internal Then
                STS_SwDatiSitoCaricati_internal = True
                ' The site lookup gets the area key as well as the site key, so the site is
                ' resolved within its area. Building, floor and room below each add one key per
                ' level, always in parent-to-child order.
                Me.CaricaDatiSito(Me.GB_SIDOrganizzazione_internal, Me.STS_SIDArea_internal, Me.STS_SIDSito_internal, Me.STS_DescrizioneSito_internal)
            End If
            Return Me.STS_DescrizioneSito_internal
        End Get
    End Property

    ''' <summary>
    ''' (System.Data.SqlTypes.SqlGuid) Chiave Univoca Universale del Building del Sito della Postazione Ultima Condivisione Assegnata all'Chiamata all'Oggetto.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property STS_SIDBuilding() As System.Data.SqlTypes.SqlGuid
        Get
            Call CaricaDatiUltimaPostazioneCondivisaTicketSupporto()
            Return STS_SIDBuilding_internal
        End Get
    End Property

    ''' <summary>
    ''' (System.Data.SqlTypes.SqlString) Descrizione del Building della Postazione Ultima Condivisione Assegnata all'Chiamata all'Oggetto.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property STS_DescrizioneBuilding() As System.Data.SqlTypes.SqlString
        Get
            ' As with the site, the load has to come first so that the area, site and building
            ' keys exist before the lookup.
            Call CaricaDatiUltimaPostazioneCondivisaTicketSupporto()
            If Not STS_SwDatiBuildingCaricati_internal Then
                STS_SwDatiBuildingCaricati_internal = True
                ' The building is resolved under area and site. All three keys come from the
                ' single workstation load above.
                Me.CaricaDatiBuilding(Me.GB_SIDOrganizzazione_internal, Me.STS_SIDArea_internal, Me.STS_SIDSito_internal, Me.STS_SIDBuilding_internal, Me.STS_DescrizioneBuilding_internal)
            End If
            Return Me.STS_DescrizioneBuilding_internal
        End Get
    End Property

    ''' <summary>
    ''' (System.Data.SqlTypes.SqlGuid) Chiave Univoca Universale del Piano del building del Sito della Postazione Ultima Condivisione Assegnata all'Chiamata all'Oggetto.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property STS_SIDPiano() As System.Data.SqlTypes.SqlGuid
        Get
            Call CaricaDatiUltimaPostazioneCondivisaTicketSupporto()
            Return STS_SIDPiano_internal
        End Get
    End Property

    ''' <summary>
    ''' (System.Data.SqlTypes.SqlString) Descrizione Piano del building del Sito della Postazione Ultima Condivisione Assegnata all'Chiamata all'Oggetto.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property STS_DescrizionePiano() As System.Data.SqlTypes.SqlString
        Get
            Call CaricaDatiUltimaPostazioneCondivisaTicketSupporto()
            If Not STS_SwDatiPianoCaricati_internal Then
                STS_SwDatiPianoCaricati_internal = True
                ' The floor is looked up by the full chain of area, site, building and floor. The
                ' description depends on all four keys, not just the floor key.
                Me.CaricaDatiPiano(Me.GB_SIDOrganizzazione_internal,
                                   Me.STS_SIDArea_internal,
                                   Me.STS_SIDSito_internal,
                                   Me.STS_SIDBuilding_internal,
                                   Me.STS_SIDPiano_internal,
                                   Me.STS_DescrizionePiano_internal)
            End If
            Return Me.STS_DescrizionePiano_internal
        End Get
    End Property

    ''' <summary>
    ''' (System.Data.SqlTypes.SqlGuid) Chiave Univoca Universale della Stanza del Piano del building del Sito della Postazione Ultima Condivisione Assegnata all'Chiamata all'Oggetto.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property STS_SIDRoom() As System.Data.SqlTypes.SqlGuid
        Get
            Call CaricaDatiUltimaPostazioneCondivisaTicketSupporto()
            Return STS_SIDRoom_internal
        End Get
    End Property

    ''' <summary>
    ''' (System.Data.SqlTypes.SqlString) Descrizione Stanza del Piano del building del Sito della Postazione Ultima Condivisione Assegnata all'Chiamata all'Oggetto..
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property STS_DescrizioneRoom() As System.Data.SqlTypes.SqlString
        Get
            Call CaricaDatiUltimaPostazioneCondivisaTicketSupporto()
            If Not STS_SwDatiRoomCaricati_internal Then
                STS_SwDatiRoomCaricati_internal = True
                ' The room adds its own key to the chain used for the floor. The arguments run
                ' from the outermost level to the innermost, and the description goes last as
                ' output.
                Me.CaricaDatiRoom(Me.GB_SIDOrganizzazione_internal,
                                  Me.STS_SIDArea_internal,
                                  Me.STS_SIDSito_internal,
                                  Me.STS_SIDBuilding_internal,
                                  Me.STS_SIDPiano_internal,
                                  Me.STS_SIDRoom_internal,
                                  Me.STS_DescrizioneRoom_internal)
            End If
            Return Me.STS_DescrizioneRoom_internal
        End Get
    End Property

    ''' <summary>
    ''' (System.Data.SqlTypes.SqlGuid) Chiave Univoca SID della Postazione Ultima Condivisione Assegnata all'Chiamata all'Oggetto.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property STS_SIDPostazioneUltimaCondivisione() As System.Data.SqlTypes.SqlGuid
        Get
            ' Unlike the other STS_ getters, this one does not trigger the workstation load. The
            ' key is the input to LeggiValoriPostazione, not one of its outputs, so reading it
            ' costs no query.
            Return Me.STS_SIDPostazioneUltimaCondivisione_internal
        End Get
    End Property

    ''' <summary>
    ''' (System.Data.SqlTypes.SqlGuid) Chiave Univoca del Tipo di Postazione Ultima Condivisione Assegnata all'Chiamata all'Oggetto.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property STS_SIDTipoPostazione() As System.Data.SqlTypes.SqlGuid
        Get
            Call CaricaDatiUltimaPostazioneCondivisaTicketSupporto()
            Return STS_SIDTipoPostazione_internal
        End Get
    End Property

    Private STS_SwDatiIconaPostazioneImmagine64Caricata_internal As Boolean = False

    ''' <summary>
    ''' (System.Data.SqlTypes.SqlString) Descrizione dell'icona associata al Tipo di Postazione Ultima Condivisione Assegnata all'Chiamata in base all'immagine associata al Tipo o alla Postazione.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property STS_IconaPostazione_Immagine64() As String
        Get
            ' The workstation load runs first, but the icon lookup itself uses the
            ' STS_SIDPostazioneUltimaCondivisione property. That key is available even before the
            ' load.
            Call CaricaDatiUltimaPostazioneCondivisaTicketSupporto()
            If Not STS_SwDatiIconaPostazioneImmagine64Caricata_internal Then
                STS_SwDatiIconaPostazioneImmagine64Caricata_internal = True
                ' The icon is requested for object kind Postazione with the workstation key, not
                ' with STS_SIDTipoPostazione. So it is bound to the workstation record rather than
                ' to its type.
                CaricaImmagine64IconaOggetto(GB_SIDOrganizzazione, TipoOggettoChiamata.Postazione, STS_SIDPostazioneUltimaCondivisione, STS_IconaPostazione_Immagine64_internal)
            End If
            Return STS_IconaPostazione_Immagine64_internal
        End Get
    End Property

    ''' <summary>
    ''' (System.Data.SqlTypes.SqlString) Descrizione del Tipo di Postazione Ultima Condivisione Assegnata all'Chiamata all'Oggetto.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property STS_DescrizioneTipoPostazione() As System.Data.SqlTypes.SqlString
        Get
            ' The workstation load fills STS_SIDTipoPostazione_internal, which the type lookup
            ' below needs.
            Call CaricaDatiUltimaPostazioneCondivisaTicketSupporto()
            If Not STS_SwDatiTipoPostazioneCaricati_internal Then
                STS_SwDatiTipoPostazioneCaricati_internal = True
                ' The type description is resolved by the organisation and the type key alone.
                Me.CaricaDatiTipoPostazione(Me.GB_SIDOrganizzazione_internal, Me.STS_SIDTipoPostazione_internal, Me.STS_DescrizioneTipoPostazione_internal)
            End If
            Return Me.STS_DescrizioneTipoPostazione_internal
        End Get
    End Property

    ''' <summary>
    ''' (System.Data.SqlTypes.SqlString) Indica la Matricola Aziendale della Postazione Ultima Condivisione Assegnata all'Chiamata all'Oggetto.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property STS_MatricolaAziendale() As System.Data.SqlTypes.SqlString
        Get
            Call CaricaDatiUltimaPostazioneCondivisaTicketSupporto()
            Return Me.STS_MatricolaAziendale_internal
        End Get
    End Property

    ''' <summary>
    ''' (System.Data.SqlTypes.SqlString) Prefisso della Postazione Ultima Condivisione Assegnata all'Chiamata all'Oggetto.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property STS_Prefisso() As System.Data.SqlTypes.SqlString
        Get
            Call CaricaDatiUltimaPostazioneCondivisaTicketSupporto()
            Return Me.STS_Prefisso_internal
        End Get
    End Property

    ''' <summary>
    ''' (System.Data.SqlTypes.SqlString) Descrizione del Postazione Ultima Condivisione Assegnata all'Chiamata all'Oggetto.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property STS_DescrizionePostazione() As System.Data.SqlTypes.SqlString
        Get
            Call CaricaDatiUltimaPostazioneCondivisaTicketSupporto()
            Return Me.STS_DescrizionePostazione_internal
        End Get
    End Property

    ''' <summary>
    ''' (System.Data.SqlTypes.SqlString) Ruolo ricoperto dal Postazione Ultima Condivisione Assegnata all'Chiamata all'Oggetto.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property STS_Ruolo() As System.Data.SqlTypes.SqlString
        Get
            Call CaricaDatiUltimaPostazioneCondivisaTicketSupporto()
            Return Me.STS_Ruolo_internal
        End Get
    End Property

    ''' <summary>
    ''' (System.Data.SqlTypes.SqlString) Descrizione COMPLETA del Postazione Ultima Condivisione Assegnata all'Chiamata all'Oggetto.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property STS_DescrizioneEstesaPostazione() As System.Data.SqlTypes.SqlString
        Get
            Call CaricaDatiUltimaPostazioneCondivisaTicketSupporto()
            If Not STS_SwDatiDescrizioneEstesaPostazioneCaricati_internal Then
                STS_SwDatiDescrizioneEstesaPostazioneCaricati_internal = True
                ' The extended description is the plain description, read through its property and
                ' copied once. That property call reaches the workstation loader again, which
                ' returns at once because its flag is already set. Later reads return the copy
                ' without asking the plain property again.
                STS_DescrizioneEstesaPostazione_internal = STS_DescrizionePostazione
            End If
            Return STS_DescrizioneEstesaPostazione_internal
        End Get
    End Property

    ''' <summary>
    ''' (System.Data.SqlTypes.SqlString) Login dell'Utente di Dominio collegato alla Postazione.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property STS_LoginUtenteDominioAssociato() As System.Data.SqlTypes.SqlString
        Get
            Call CaricaDatiUltimaPostazioneCondivisaTicketSupporto()
            Return Me.STS_LoginUtenteDominioAssociato_internal
        End Get
    End Property

    ''' <summary>
    ''' (System.Data.SqlTypes.SqlString) Indica l'immagine dell'utente in formato stringa 64 con cui la Postazione Ultima Condivisione Assegnata all'Chiamata all'Oggetto viene rappresentata.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property STS_ImmagineUtente_Immagine64() As System.Data.SqlTypes.SqlString
        Get
            Call CaricaDatiUltimaPostazioneCondivisaTicketSupporto()
            ' The data URI is rebuilt on every read and never cached. The prefix always declares
            ' PNG, whatever bytes the workstation load stored. Base64 uses 4 characters for every
            ' 3 bytes, rounded up. For example, a 1,000-byte image gives 1,336 characters after
            ' the 22-character prefix. If the array is Nothing, Convert.ToBase64String throws
            ' ArgumentNullException. An empty array returns the prefix alone.
            Return "data:image/png;base64," & Convert.ToBase64String(Me.STS_ArrayImmagineUtente_internal)
        End Get
    End Property

    ''' <summary>
    ''' (System.Data.SqlTypes.SqlString) Numero di Telefono della Postazione Ultima Condivisione Assegnata all'Chiamata all'Oggetto.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property STS_Telefono() As System.Data.SqlTypes.SqlString
        Get
            Call CaricaDatiUltimaPostazioneCondivisaTicketSupporto()
            Return Me.STS_Telefono_internal
        End Get
    End Property

    ''' <summary>
    ''' (System.Data.SqlTypes.SqlString) Numero di Telefono della Postazione Ultima Condivisione Assegnata all'Chiamata all'Oggetto.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property STS_Telefono2() As System.Data.SqlTypes.SqlString
        Get
            Call CaricaDatiUltimaPostazioneCondivisaTicketSupporto()
            Return Me.STS_Telefono2_internal
        End Get
    End Property

    ''' <summary>
    ''' (System.Data.SqlTypes.SqlString) Numero di Telefono Cellulare della Postazione Ultima Condivisione Assegnata all'Chiamata all'Oggetto.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property STS_TelefonoMobile() As System.Data.SqlTypes.SqlString
        Get
            Call CaricaDatiUltimaPostazioneCondivisaTicketSupporto()
            Return Me.STS_TelefonoMobile_internal
        End Get
    End Property

    ''' <summary>
    ''' (System.Data.SqlTypes.SqlString) Numero di Fax della Postazione Ultima Condivisione Assegnata all'Chiamata all'Oggetto.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property STS_TelefonoFax() As System.Data.SqlTypes.SqlString
        Get
            Call CaricaDatiUltimaPostazioneCondivisaTicketSupporto()
            Return Me.STS_TelefonoFax_internal
        End Get
    End Property

    ''' <summary>
    ''' (System.Data.SqlTypes.SqlString) Numero di Telefono di Abitazione della Postazione Ultima Condivisione Assegnata all'Chiamata all'Oggetto.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property STS_TelefonoAbitazione() As System.Data.SqlTypes.SqlString
        Get
            Call CaricaDatiUltimaPostazioneCondivisaTicketSupporto()
            Return Me.STS_TelefonoAbitazione_internal
        End Get
    End Property

    ''' <summary>
    ''' (System.Data.SqlTypes.SqlString) Numero di Telefono di Abitazione del Postazione Ultima Condivisione Assegnata all'Chiamata all'Oggetto.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property STS_TelefonoAbitazione2() As System.Data.SqlTypes.SqlString
        Get
            Call CaricaDatiUltimaPostazioneCondivisaTicketSupporto()
            Return Me.STS_TelefonoAbitazione2_internal
        End Get
    End Property

    ''' <summary>
    ''' (System.Data.SqlTypes.SqlString) Indirizzo di posta elettronica della Postazione Ultima Condivisione Assegnata all'Chiamata all'Oggetto.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property STS_eMail() As System.Data.SqlTypes.SqlString
        Get
            Call CaricaDatiUltimaPostazioneCondivisaTicketSupporto()
            Return Me.STS_eMail_internal
        End Get
    End Property

    ''' <summary>
    ''' (System.Data.SqlTypes.SqlString) Dipartimento nel quale è conrnuto la Postazione Ultima Condivisione Assegnata all'Chiamata all'Oggetto.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property STS_Dipartimento() As System.Data.SqlTypes.SqlString
        Get
            Call CaricaDatiUltimaPostazioneCondivisaTicketSupporto()
            Return Me.STS_Dipartimento_internal
        End Get
    End Property

    ''' <summary>
    ''' (System.Data.SqlTypes.SqlString) Note associate alla Postazione.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property STS_NotePostazione() As System.Data.SqlTypes.SqlString
        Get
            Call CaricaDatiUltimaPostazioneCondivisaTicketSupporto()
            Return Me.STS_NotePostazione_internal
        End Get
    End Property

    ''' <summary>
    ''' (System.Data.SqlTypes.SqlGuid) Chiave Univoca SID del Centro di Costo associato al Postazione Ultima Condivisione Assegnata all'Chiamata all'Oggetto.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property STS_SIDCentroCosto() As System.Data.SqlTypes.SqlGuid
        Get
            Call CaricaDatiUltimaPostazioneCondivisaTicketSupporto()
            Return Me.STS_SIDCentroCosto_internal
        End Get
    End Property

    ''' <summary>
    ''' (System.Data.SqlTypes.SqlString) Descrizione del Centro di Costo associato al Postazione Ultima Condivisione Assegnata all'Chiamata all'Oggetto.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property STS_DescrizioneCentroCosto() As System.Data.SqlTypes.SqlString
        Get
            Call CaricaDatiUltimaPostazioneCondivisaTicketSupporto()
            ' The cost centre is resolved by its own key alone. The sub levels below add their
            ' parent keys.
            If Not STS_SwDatiCentroCostoCaricati_internal Then
                STS_SwDatiCentroCostoCaricati_internal = True
                Me.CaricaDatiCentroCosto(Me.GB_SIDOrganizzazione_internal, Me.STS_SIDCentroCosto_internal, Me.STS_DescrizioneCentroCosto_internal)
            End If
            Return Me.STS_DescrizioneCentroCosto_internal
        End Get
    End Property

    ''' <summary>
    ''' (System.Data.SqlTypes.SqlGuid) Chiave Univoca SID del Centro di SubCosto associato al Postazione Ultima Condivisione Assegnata all'Chiamata all'Oggetto.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property STS_SIDCentroSubCosto() As System.Data.SqlTypes.SqlGuid
        Get
            Call CaricaDatiUltimaPostazioneCondivisaTicketSupporto()
            Return Me.STS_SIDCentroSubCosto_internal
        End Get
    End Property

    ''' <summary>
    ''' (System.Data.SqlTypes.SqlString) Descrizione SID associato al SubCCentroosto associato al Postazione Ultima Condivisione Assegnata all'Chiamata all'Oggetto.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property STS_DescrizioneCentroSubCosto() As System.Data.SqlTypes.SqlString
        Get
            Call CaricaDatiUltimaPostazioneCondivisaTicketSupporto()
            If Not STS_SwDatiCentroSubCostoCaricati_internal Then
                STS_SwDatiCentroSubCostoCaricati_internal = True
                ' The sub cost centre is looked up under its parent cost centre, parent key first,
                ' then its own key.
                Me.CaricaDatiCentroSubCosto(Me.GB_SIDOrganizzazione_internal, Me.STS_SIDCentroCosto_internal, Me.STS_SIDCentroSubCosto_internal, Me.STS_DescrizioneCentroSubCosto_internal)
            End If
            Return Me.STS_DescrizioneCentroSubCosto_internal
        End Get
    End Property

    ''' <summary>
    ''' (System.Data.SqlTypes.SqlGuid) Chiave Univoca SID del Centro di SubSubCosto associato al Postazione Ultima Condivisione Assegnata all'Chiamata all'Oggetto.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property STS_SIDCentroSubSubCosto() As System.Data.SqlTypes.SqlGuid
        Get
            Call CaricaDatiUltimaPostazioneCondivisaTicketSupporto()
            Return Me.STS_SIDCentroSubSubCosto_internal
        End Get
    End Property

    ''' <summary>
    ''' (System.Data.SqlTypes.SqlString) Descrizione SID associato al SubSubCentroosto associato al Postazione Ultima Condivisione Assegnata all'Chiamata all'Oggetto.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property STS_DescrizioneCentroSubSubCosto() As System.Data.SqlTypes.SqlString
        Get
            Call CaricaDatiUltimaPostazioneCondivisaTicketSupporto()
            If Not STS_SwDatiCentroSubSubCostoCaricati_internal Then
                STS_SwDatiCentroSubSubCostoCaricati_internal = True
                ' The sub-sub cost centre gets both parents, cost centre and sub cost centre,
                ' ahead of its own key. All three come from the single workstation load.
                Me.CaricaDatiCentroSubSubCosto(Me.GB_SIDOrganizzazione_internal, Me.STS_SIDCentroCosto_internal, Me.STS_SIDCentroSubCosto_internal, Me.STS_SIDCentroSubSubCosto_internal, Me.STS_DescrizioneCentroSubSubCosto_internal)
            End If
            Return Me.STS_DescrizioneCentroSubSubCosto_internal
        End Get
    End Property

    ''' <summary>
    ''' (System.Data.SqlTypes.SqlBoolean) Indica se il Postazione Ultima Condivisione Assegnata all'Chiamata all'Oggetto è autorizzato alla normale Assistenza.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property STS_AttivaAssistenza() As System.Data.SqlTypes.SqlBoolean
        Get
            ' This is a SqlBoolean, so besides True and False it can be Null. Callers testing it
            ' need to handle the Null case.
            Call CaricaDatiUltimaPostazioneCondivisaTicketSupporto()
            Return Me.STS_AttivaAssistenza_internal
        End Get
    End Property

    ''' <summary>
    ''' (System.Data.SqlTypes.SqlBoolean) Indica se il Postazione Ultima Condivisione Assegnata all'Chiamata all'Oggetto è autorizzato all'aggiornamento automatico.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property STS_AttivaAggiornamentoAutomatico() As System.Data.SqlTypes.SqlBoolean
        Get
            Call CaricaDatiUltimaPostazioneCondivisaTicketSupporto()
            Return Me.STS_AttivaAggiornamentoAutomatico_internal
        End Get
    End Property

    ''' <summary>
    ''' (System.Data.SqlTypes.SqlDateTime) Data e ora dell'ultimo aggiornamento automatico della Postazione Ultima Condivisione Assegnata all'Chiamata all'Oggetto.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property STS_DataUltimoAggiornamentoAutomatico() As System.Data.SqlTypes.SqlDateTime
        Get
            ' This is a SqlDateTime and can be Null. Check IsNull before reading Value, which
            ' throws SqlNullValueException on Null.
            Call CaricaDatiUltimaPostazioneCondivisaTicketSupporto()
            Return Me.STS_DataUltimoAggiornamentoAutomatico_internal
        End Get
    End Property

#Region "Dati del Fornitore della Postazione Ultima Condivisione Assegnata all'Chiamata all'Oggetto e funzioni accessorie"
    ''' <summary>
    ''' (System.Data.SqlTypes.SqlGuid) Chiave univoca SID associata al Fornitore della Postazione Ultima Condivisione Assegnata all'Chiamata all'Oggetto.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property STS_SIDFornitoreSupporto() As System.Data.SqlTypes.SqlGuid
        Get
            Call CaricaDatiUltimaPostazioneCondivisaTicketSupporto()
            Return Me.STS_SIDFornitoreSupporto_internal
        End Get
    End Property

    ''' <summary>
    ''' (System.Data.SqlTypes.SqlString) Ragione sociale del Fornitore della Postazione Ultima Condivisione Assegnata all'Chiamata all'Oggetto.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property STS_DescrizioneFornitoreSupporto() As System.Data.SqlTypes.SqlString
        Get
            ' The workstation load fills STS_SIDFornitoreSupporto_internal, the only key the
            ' supplier lookup receives besides the organisation.
            Call CaricaDatiUltimaPostazioneCondivisaTicketSupporto()
            If Not STS_SwDatiFornitoreSupportoCaricati_internal Then
                STS_SwDatiFornitoreSupportoCaricati_internal = True
                ' Reading the supplier description also fills the supplier's address, telephone,
                ' e-mail, web site and notes in the same call. The shown code fills those fields
                ' only here, so they stay unloaded until this property has been read once.
                Me.CaricaDatiFornitore(GB_SIDOrganizzazione_internal,
                                       Me.STS_SIDFornitoreSupporto_internal,
                                       Me.STS_DescrizioneFornitoreSupporto_internal,
                                       Me.STS_IndirizzoFornitoreSupporto_internal,
                                       Me.STS_TelefonoFornitoreSupporto_internal,
                                       Me.STS_eMailFornitoreSupporto_internal,
                                       Me.STS_SitoWebFornitoreSupporto_internal,
                                       Me.STS_NoteFornitoreSupporto_internal)
            End If
            Return Me.STS_DescrizioneFornitoreSupporto_internal
        End Get
    End Property

#End Region

#End Region

End Class
