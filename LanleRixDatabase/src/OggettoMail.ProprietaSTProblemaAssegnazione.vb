Partial Friend Class OggettoMail

#Region "Proprietà chiamata"

    'stato della data massima di chiusura chiamata
    Public ReadOnly Property ST_DataMaxChiusuraStatus() As String
        Get

            ' The date and its status are loaded together, once per instance, on the first read of
            ' this property. After that the instance keeps returning the cached values, even if
            ' the database changes. This flag covers only the current values. The previous values
            ' have their own flag, so reading one set never loads the other.
            If (ST_SwDataMaxChiusuraCaricata_internal = False) Then
                ' The flag is raised before the lookup, not after it. If LeggiDataMaxFix throws,
                ' the flag is already True, so later reads do not try again and return the fields
                ' as they were left. Moving this line below the call would make every later read
                ' repeat the lookup after a failure. Every lazy property in this class uses the
                ' same order.
                ST_SwDataMaxChiusuraCaricata_internal = True
                ' LeggiDataMaxFix is the only step in this getter that can fill
                ' ST_DataMaxChiusuraStatus_internal, which is passed as its last argument. Nothing
                ' else here writes that field, so the returned status is whatever the call leaves
                ' in it. The same call also stores the maximum closing date in
                ' ST_DataMaxChiusura_internal. Reading the status is therefore what caches the
                ' date, and any other reader of that date field relies on this flag. The call key
                ' and the opening date are current values, and so are the provider, contract,
                ' coverage and priority; those four are what set this result apart from the
                ' previous-values one.
                ST_DataMaxChiusura_internal = LeggiDataMaxFix(GB_SIDOrganizzazione_internal, ST_SIDTipoChiamata_internal, ST_AnnoRiferimento_internal, ST_NumeroChiamata_internal, ST_SIDFornitoreSupporto_internal, ST_SIDContratto_internal, ST_SIDCopertura_internal, ST_SIDPriorità_internal, ST_DataApertura_internal, ST_DataMaxChiusuraStatus_internal)
            End If
            '... restituisce il risultato
            Return ST_DataMaxChiusuraStatus_internal

        End Get
    End Property

    'stato della data massima di chiusura chiamata
    Public ReadOnly Property ST_VP_DataMaxChiusuraStatus() As String
        Get

            ' This flag is separate from ST_SwDataMaxChiusuraCaricata_internal. Loading the
            ' previous-values status does not mark the current one as loaded, and the reverse is
            ' also true.
            If (ST_VP_SwDataMaxChiusuraCaricata_internal = False) Then
                ' Raised before the call, as in the current-values property, so a failed lookup is
                ' not retried on later reads and the fields stay as the call left them.
                ST_VP_SwDataMaxChiusuraCaricata_internal = True
                ' Only the provider, contract, coverage and priority come from the previous-values
                ' fields. The organization, call type, reference year, call number and opening
                ' date are the current fields, shared with ST_DataMaxChiusuraStatus. The date goes
                ' to ST_VP_DataMaxChiusura_internal and the status to
                ' ST_VP_DataMaxChiusuraStatus_internal, so neither set overwrites the other's
                ' cached values.
                ST_VP_DataMaxChiusura_internal = LeggiDataMaxFix(GB_SIDOrganizzazione_internal, ST_SIDTipoChiamata_internal, ST_AnnoRiferimento_internal, ST_NumeroChiamata_internal, ST_VP_SIDFornitoreSupporto_internal, ST_VP_SIDContratto_internal, ST_VP_SIDCopertura_internal, ST_VP_SIDPriorità_internal, ST_DataApertura_internal, ST_VP_DataMaxChiusuraStatus_internal)
            End If
            '... restituisce il risultato
            Return ST_VP_DataMaxChiusuraStatus_internal

        End Get
    End Property

    'identificativo della copertura assistenza
    Public ReadOnly Property ST_SIDCopertura() As System.Data.SqlTypes.SqlGuid
        Get

            '... restituisce il risultato
            Return ST_SIDCopertura_internal

        End Get
    End Property

    'identificativo della copertura assistenza
    Public ReadOnly Property ST_VP_SIDCopertura() As System.Data.SqlTypes.SqlGuid
        Get

            '... restituisce il risultato
            Return ST_VP_SIDCopertura_internal

        End Get
    End Property

    'Descrizione Copertura
    Public ReadOnly Property ST_DescrizioneCopertura() As String
        Get
            '... controlla se può caricare la descrizione della copertura (caricamento pigro)
            If ST_SwDatiCoperturaCaricati_internal = False Then
                ' Set before the call so a failing load is not repeated on every read. The
                ' description then stays as the call left it for the life of the instance.
                ST_SwDatiCoperturaCaricati_internal = True
                ' The coverage description is looked up by organization, contract and coverage
                ' together, so the coverage identifier alone is not the key. The contract passed
                ' must come from the same set as the coverage. Only the description is cached
                ' here; ST_SIDCopertura itself is returned directly and never triggers a load.
                Me.CaricaDatiCopertura(GB_SIDOrganizzazione_internal, ST_SIDContratto_internal, ST_SIDCopertura_internal, ST_DescrizioneCopertura_internal)
            End If
            '... restituisce il risultato
            Return ST_DescrizioneCopertura_internal
        End Get
    End Property

    'Descrizione Copertura
    Public ReadOnly Property ST_VP_DescrizioneCopertura() As String
        Get
            '... controlla se può caricare la descrizione della copertura (caricamento pigro)
            If ST_VP_SwDatiCoperturaCaricati_internal = False Then
                ' This flag is independent of ST_SwDatiCoperturaCaricati_internal. Reading the
                ' current description does not load or mark this one, and it is raised before the
                ' call so a failure is not retried.
                ST_VP_SwDatiCoperturaCaricati_internal = True
                ' Both parts of the key come from the previous-values fields,
                ' ST_VP_SIDContratto_internal and ST_VP_SIDCopertura_internal. Only the
                ' organization is shared with the current-values lookup, and the result goes to
                ' ST_VP_DescrizioneCopertura_internal so the two descriptions are cached apart.
                Me.CaricaDatiCopertura(GB_SIDOrganizzazione_internal, ST_VP_SIDContratto_internal, ST_VP_SIDCopertura_internal, ST_VP_DescrizioneCopertura_internal)
            End If
            '... restituisce il risultato
            Return ST_VP_DescrizioneCopertura_internal
        End Get
    End Property

    'codice chiamata inserito dal cliente (per riferimento proprio)
    Public ReadOnly Property ST_CodiceChiamataEsterna() As String
        Get

            '... restituisce il risultato
            Return ST_CodiceChiamataEsterna_internal

        End Get
    End Property

    'codice chiamata inserito dal cliente (per riferimento proprio)
    Public ReadOnly Property ST_VP_CodiceChiamataEsterna() As String
        Get

            '... restituisce il risultato
            Return ST_VP_CodiceChiamataEsterna_internal

        End Get
    End Property

    'data scadenza dell'attività da rispettare
    Public ReadOnly Property ST_DataScadenzaAttività() As System.Data.SqlTypes.SqlDateTime
        Get

            '... restituisce il risultato
            Return ST_DataScadenzaAttività_internal

        End Get
    End Property

    'data scadenza dell'attività da rispettare
    Public ReadOnly Property ST_VP_DataScadenzaAttività() As System.Data.SqlTypes.SqlDateTime
        Get

            '... restituisce il risultato
            Return ST_VP_DataScadenzaAttività_internal

        End Get
    End Property

    'percentuale di completamento della attività
    Public ReadOnly Property ST_PercentualeCompletamento() As Byte
        Get

            '... restituisce il risultato
            Return ST_PercentualeCompletamento_internal

        End Get
    End Property

    'percentuale di completamento della attività
    Public ReadOnly Property ST_VP_PercentualeCompletamento() As Byte
        Get

            '... restituisce il risultato
            Return ST_VP_PercentualeCompletamento_internal

        End Get
    End Property

    'login operatore apertura
    Public ReadOnly Property ST_LoginOperatoreApertura() As String
        Get

            '... restituisce il risultato
            Return ST_LoginOperatoreApertura_internal

        End Get
    End Property

    'descrizione dell'operatore apertura
    Public ReadOnly Property ST_LoginOperatoreApertura_Descrizione() As String
        Get
            '... controlla se può caricare la descrizione dell'operatore (caricamento pigro)
            If ST_SwDatiLoginOperatoreApertura_Descrizione_Caricata_internal = False Then
                '... flag
                ST_SwDatiLoginOperatoreApertura_Descrizione_Caricata_internal = True
                '... carica i dati dell'operatore
                CaricaDescrizioneOperatore(GB_SIDOrganizzazione, ST_LoginOperatoreApertura, ST_LoginOperatoreApertura_Descrizione_internal)
            End If
            '... restituisce il risultato
            Return ST_LoginOperatoreApertura_Descrizione_internal
        End Get
    End Property

    'immagine operatore apertura
    Public ReadOnly Property ST_LoginOperatoreApertura_Immagine64() As String
        Get
            '... controlla se può caricare l'immagine dell'operatore (caricamento pigro)
            If ST_SwDatiLoginOperatoreApertura_Immagine64_Caricata_internal = False Then
                '... flag
                ST_SwDatiLoginOperatoreApertura_Immagine64_Caricata_internal = True
                '... carica i dati dell'operatore
                CaricaImmagine64Operatore(GB_SIDOrganizzazione, ST_LoginOperatoreApertura, ST_LoginOperatoreApertura_Immagine64_internal)
            End If
            '... restituisce il risultato
            Return ST_LoginOperatoreApertura_Immagine64_internal
        End Get
    End Property

    'data apertura chiamata
    Public ReadOnly Property ST_DataApertura() As System.Data.SqlTypes.SqlDateTime
        Get

            '... restituisce il risultato
            Return ST_DataApertura_internal

        End Get
    End Property

    'tipo di problema da affrontare
    Public ReadOnly Property ST_SIDTipoProblema1() As System.Data.SqlTypes.SqlGuid
        Get

            '... restituisce il risultato
            Return ST_SIDTipoProblema1_internal

        End Get
    End Property

    'tipo di problema da affrontare
    Public ReadOnly Property ST_VP_SIDTipoProblema1() As System.Data.SqlTypes.SqlGuid
        Get

            '... restituisce il risultato
            Return ST_VP_SIDTipoProblema1_internal

        End Get
    End Property

    'tipo di problema da affrontare
    Public ReadOnly Property ST_DescrizioneTipoProblema1() As String
        Get
            '... controlla se può caricare i dati del tipo problema (caricamento pigro)
            If ST_SwDatiTipoProblema1Caricati_internal = False Then
                '... flag
                ST_SwDatiTipoProblema1Caricati_internal = True
                '... carica i dati del tipo problema
                CaricaDatiTipoProblema1(GB_SIDOrganizzazione_internal, ST_SIDTipoProblema1_internal, ST_DescrizioneTipoProblema1_internal)
            End If
            '... restituisce il risultato
            Return ST_DescrizioneTipoProblema1_internal
        End Get
    End Property

    'tipo di problema da affrontare
    Public ReadOnly Property ST_VP_DescrizioneTipoProblema1() As String
        Get
            '... controlla se può caricare i dati del tipo problema (caricamento pigro)
            If ST_VP_SwDatiTipoProblema1Caricati_internal = False Then
                '... flag
                ST_VP_SwDatiTipoProblema1Caricati_internal = True
                '... carica i dati del tipo problema
                CaricaDatiTipoProblema1(GB_SIDOrganizzazione_internal, ST_VP_SIDTipoProblema1_internal, ST_VP_DescrizioneTipoProblema1_internal)
            End If
            '... restituisce il risultato
            Return ST_VP_DescrizioneTipoProblema1_internal
        End Get
    End Property

    'tipo di problema da affrontare
    Public ReadOnly Property ST_SIDTipoProblema2() As System.Data.SqlTypes.SqlGuid
        Get

            '... restituisce il risultato
            Return ST_SIDTipoProblema2_internal

        End Get
    End Property

    'tipo di problema da affrontare
    Public ReadOnly Property ST_VP_SIDTipoProblema2() As System.Data.SqlTypes.SqlGuid
        Get

            '... restituisce il risultato
            Return ST_VP_SIDTipoProblema2_internal

        End Get
    End Property


    'tipo di problema da affrontare
    Public ReadOnly Property ST_DescrizioneTipoProblema2() As String
        Get
            '... controlla se può caricare i dati del tipo problema (caricamento pigro)
            If ST_SwDatiTipoProblema2Caricati_internal = False Then
                '... flag
                ST_SwDatiTipoProblema2Caricati_internal = True
                '... carica i dati del tipo problema
                CaricaDatiTipoProblema2(GB_SIDOrganizzazione_internal, ST_SIDTipoProblema1_internal, ST_SIDTipoProblema2_internal, ST_DescrizioneTipoProblema2_internal)
            End If
            '... restituisce il risultato
            Return ST_DescrizioneTipoProblema2_internal
        End Get
    End Property

    'tipo di problema da affrontare
    Public ReadOnly Property ST_VP_DescrizioneTipoProblema2() As String
        Get
            '... controlla se può caricare i dati del tipo problema (caricamento pigro)
            If ST_VP_SwDatiTipoProblema2Caricati_internal = False Then
                '... flag
                ST_VP_SwDatiTipoProblema2Caricati_internal = True
                '... carica i dati del tipo problema
                CaricaDatiTipoProblema2(GB_SIDOrganizzazione_internal, ST_VP_SIDTipoProblema1_internal, ST_VP_SIDTipoProblema2_internal, ST_VP_DescrizioneTipoProblema2_internal)
            End If
            '... restituisce il risultato
            Return ST_VP_DescrizioneTipoProblema2_internal
        End Get
    End Property

    'tipo di problema da affrontare
    Public ReadOnly Property ST_SIDTipoProblema3() As System.Data.SqlTypes.SqlGuid
        Get

            '... restituisce il risultato
            Return ST_SIDTipoProblema3_internal

        End Get
    End Property

    'tipo di problema da affrontare
    Public ReadOnly Property ST_VP_SIDTipoProblema3() As System.Data.SqlTypes.SqlGuid
        Get

            '... restituisce il risultato
            Return ST_VP_SIDTipoProblema3_internal

        End Get
    End Property

    'tipo di problema da affrontare
    Public ReadOnly Property ST_DescrizioneTipoProblema3() As String
        Get
            '... controlla se può caricare i dati del tipo problema (caricamento pigro)
            If ST_SwDatiTipoProblema3Caricati_internal = False Then
                '... flag
                ST_SwDatiTipoProblema3Caricati_internal = True
                '... carica i dati del tipo problema
                CaricaDatiTipoProblema3(GB_SIDOrganizzazione_internal, ST_SIDTipoProblema1_internal, ST_SIDTipoProblema2_internal, ST_SIDTipoProblema3_internal, ST_DescrizioneTipoProblema3_internal)
            End If
            '... restituisce il risultato
            Return ST_DescrizioneTipoProblema3_internal
        End Get
    End Property

    'tipo di problema da affrontare
    Public ReadOnly Property ST_VP_DescrizioneTipoProblema3() As String
        Get
            '... controlla se può caricare i dati del tipo problema (caricamento pigro)
            If ST_VP_SwDatiTipoProblema3Caricati_internal = False Then
                '... flag
                ST_VP_SwDatiTipoProblema3Caricati_internal = True
                '... carica i dati del tipo problema
                CaricaDatiTipoProblema3(GB_SIDOrganizzazione_internal, ST_VP_SIDTipoProblema1_internal, ST_VP_SIDTipoProblema2_internal, ST_VP_SIDTipoProblema3_internal, ST_VP_DescrizioneTipoProblema3_internal)
            End If
            '... restituisce il risultato
            Return ST_VP_DescrizioneTipoProblema3_internal
        End Get
    End Property

    'titolo del problema esposto dal cliente
    Public ReadOnly Property ST_TitoloProblema() As String
        Get

            '... restituisce il risultato
            Return ST_TitoloProblema_internal

        End Get
    End Property

    'titolo del problema esposto dal cliente
    Public ReadOnly Property ST_VP_TitoloProblema() As String
        Get

            '... restituisce il risultato
            Return ST_VP_TitoloProblema_internal

        End Get
    End Property


    'note di testo su problema esposto dal cliente
    Public ReadOnly Property ST_NoteProblema() As String
        Get

            '... restituisce il risultato
            Return ST_NoteProblema_internal

        End Get
    End Property

    'note di testo su problema esposto dal cliente (versione precedente)
    Public ReadOnly Property ST_VP_NoteProblema() As String
        Get

            '... restituisce il risultato
            Return ST_VP_NoteProblema_internal

        End Get
    End Property

    'tipo gruppo supporto1
    Public ReadOnly Property ST_SIDTipoGruppoSupporto1() As System.Data.SqlTypes.SqlGuid
        Get

            '... restituisce il risultato
            Return ST_SIDTipoGruppoSupporto1_internal

        End Get
    End Property

    'tipo gruppo supporto1
    Public ReadOnly Property ST_VP_SIDTipoGruppoSupporto1() As System.Data.SqlTypes.SqlGuid
        Get

            '... restituisce il risultato
            Return ST_VP_SIDTipoGruppoSupporto1_internal

        End Get
    End Property

    'tipo gruppo supporto1
    Public ReadOnly Property ST_DescrizioneTipoGruppoSupporto1() As String
        Get
            '... controlla se può caricare i dati del tipo gruppo supporto (caricamento pigro)
            If ST_SwDatiTipoGruppoSupporto1Caricati_internal = False Then
                '... flag
                ST_SwDatiTipoGruppoSupporto1Caricati_internal = True
                '... carica i dati del tipo gruppo supporto
                CaricaDatiTipoGruppoSupporto1(GB_SIDOrganizzazione_internal, ST_SIDTipoGruppoSupporto1_internal, ST_DescrizioneTipoGruppoSupporto1_internal)
            End If
            '... restituisce il risultato
            Return ST_DescrizioneTipoGruppoSupporto1_internal
        End Get
    End Property

    'tipo gruppo supporto1
    Public ReadOnly Property ST_VP_DescrizioneTipoGruppoSupporto1() As String
        Get
            '... controlla se può caricare i dati del tipo gruppo supporto (caricamento pigro)
            If ST_VP_SwDatiTipoGruppoSupporto1Caricati_internal = False Then
                '... flag
                ST_VP_SwDatiTipoGruppoSupporto1Caricati_internal = True
                '... carica i dati del tipo gruppo supporto
                CaricaDatiTipoGruppoSupporto1(GB_SIDOrganizzazione_internal, ST_VP_SIDTipoGruppoSupporto1_internal, ST_VP_DescrizioneTipoGruppoSupporto1_internal)
            End If
            '... restituisce il risultato
            Return ST_VP_DescrizioneTipoGruppoSupporto1_internal
        End Get
    End Property

    'tipo gruppo supporto2
    Public ReadOnly Property ST_SIDTipoGruppoSupporto2() As System.Data.SqlTypes.SqlGuid
        Get

            '... restituisce il risultato
            Return ST_SIDTipoGruppoSupporto2_internal

        End Get
    End Property

    'tipo gruppo supporto2
    Public ReadOnly Property ST_VP_SIDTipoGruppoSupporto2() As System.Data.SqlTypes.SqlGuid
        Get

            '... restituisce il risultato
            Return ST_VP_SIDTipoGruppoSupporto2_internal

        End Get
    End Property

    'tipo gruppo supporto2
    Public ReadOnly Property ST_DescrizioneTipoGruppoSupporto2() As String
        Get
            '... controlla se può caricare i dati del tipo gruppo supporto (caricamento pigro)
            If ST_SwDatiTipoGruppoSupporto2Caricati_internal = False Then
                '... flag
                ST_SwDatiTipoGruppoSupporto2Caricati_internal = True
                '... carica i dati del tipo gruppo supporto
                CaricaDatiTipoGruppoSupporto2(GB_SIDOrganizzazione_internal, ST_SIDTipoGruppoSupporto1_internal, ST_SIDTipoGruppoSupporto2_internal, ST_DescrizioneTipoGruppoSupporto2_internal)
            End If
            '... restituisce il risultato
            Return ST_DescrizioneTipoGruppoSupporto2_internal
        End Get
    End Property

    'tipo gruppo supporto2
    Public ReadOnly Property ST_VP_DescrizioneTipoGruppoSupporto2() As String
        Get
            '... controlla se può caricare i dati del tipo gruppo supporto (caricamento pigro)
            If ST_VP_SwDatiTipoGruppoSupporto2Caricati_internal = False Then
                '... flag
                ST_VP_SwDatiTipoGruppoSupporto2Caricati_internal = True
                '... carica i dati del tipo gruppo supporto
                CaricaDatiTipoGruppoSupporto2(GB_SIDOrganizzazione_internal, ST_VP_SIDTipoGruppoSupporto1_internal, ST_VP_SIDTipoGruppoSupporto2_internal, ST_VP_DescrizioneTipoGruppoSupporto2_internal)
            End If
            '... restituisce il risultato
            Return ST_VP_DescrizioneTipoGruppoSupporto2_internal
        End Get
    End Property

    'identificativo gruppo supporto
    Public ReadOnly Property ST_SIDGruppoSupporto() As System.Data.SqlTypes.SqlGuid
        Get

            '... restituisce il risultato
            Return ST_SIDGruppoSupporto_internal

        End Get
    End Property

    'identificativo gruppo supporto
    Public ReadOnly Property ST_VP_SIDGruppoSupporto() As System.Data.SqlTypes.SqlGuid
        Get

            '... restituisce il risultato
            Return ST_VP_SIDGruppoSupporto_internal

        End Get
    End Property

    'descrizione gruppo supporto
    Public ReadOnly Property ST_DescrizioneGruppoSupporto() As String
        Get
            '... controlla se può caricare le celle del gruppo supporto (caricamento pigro)
            If ST_SwDatiGruppoSupportoCaricati_internal = False Then
                '... flag
                ST_SwDatiGruppoSupportoCaricati_internal = True
                '... carica i dati del gruppo supporto
                CaricaDatiGruppoSupporto(GB_SIDOrganizzazione_internal, ST_SIDTipoGruppoSupporto1_internal, ST_SIDTipoGruppoSupporto2_internal, ST_SIDGruppoSupporto_internal, _
                 ST_DescrizioneGruppoSupporto_internal, _
                 ST_eMailGruppoSupporto_internal, _
                 ST_TelefonoGruppoSupporto_internal)
            End If
            '... restituisce il risultato
            Return ST_DescrizioneGruppoSupporto_internal
        End Get
    End Property

    'descrizione gruppo supporto
    Public ReadOnly Property ST_VP_DescrizioneGruppoSupporto() As String
        Get
            '... controlla se può caricare le celle del gruppo supporto (caricamento pigro)
            If ST_VP_SwDatiGruppoSupportoCaricati_internal = False Then
                '... flag
                ST_VP_SwDatiGruppoSupportoCaricati_internal = True
                '... carica i dati del gruppo supporto
                CaricaDatiGruppoSupporto(GB_SIDOrganizzazione_internal, ST_VP_SIDTipoGruppoSupporto1_internal, ST_VP_SIDTipoGruppoSupporto2_internal, ST_VP_SIDGruppoSupporto_internal, _
                ST_VP_DescrizioneGruppoSupporto_internal, _
                ST_VP_eMailGruppoSupporto_internal, _
                ST_VP_TelefonoGruppoSupporto_internal)
            End If
            '... restituisce il risultato
            Return ST_VP_DescrizioneGruppoSupporto_internal
        End Get
    End Property

    'e-mail gruppo supporto
    Public ReadOnly Property ST_eMailGruppoSupporto() As System.Data.SqlTypes.SqlString
        Get
            '... controlla se può caricare le celle del gruppo supporto (caricamento pigro)
            If ST_SwDatiGruppoSupportoCaricati_internal = False Then
                '... flag
                ST_SwDatiGruppoSupportoCaricati_internal = True
                '... carica i dati del gruppo supporto
                CaricaDatiGruppoSupporto(GB_SIDOrganizzazione_internal, ST_SIDTipoGruppoSupporto1_internal, ST_SIDTipoGruppoSupporto2_internal, ST_SIDGruppoSupporto_internal, _
                 ST_DescrizioneGruppoSupporto_internal, _
                 ST_eMailGruppoSupporto_internal, _
                 ST_TelefonoGruppoSupporto_internal)
            End If
            '... restituisce il risultato
            Return ST_eMailGruppoSupporto_internal
        End Get
    End Property

    'e-mail gruppo supporto
    Public ReadOnly Property ST_VP_eMailGruppoSupporto() As System.Data.SqlTypes.SqlString
        Get
            '... controlla se può caricare le celle del gruppo supporto (caricamento pigro)
            If ST_VP_SwDatiGruppoSupportoCaricati_internal = False Then
                '... flag
                ST_VP_SwDatiGruppoSupportoCaricati_internal = True
                '... carica i dati del gruppo supporto
                CaricaDatiGruppoSupporto(GB_SIDOrganizzazione_internal, ST_VP_SIDTipoGruppoSupporto1_internal, ST_VP_SIDTipoGruppoSupporto2_internal, ST_VP_SIDGruppoSupporto_internal, _
                ST_VP_DescrizioneGruppoSupporto_internal, _
                ST_VP_eMailGruppoSupporto_internal, _
                ST_VP_TelefonoGruppoSupporto_internal)
            End If
            '... restituisce il risultato
            Return ST_VP_eMailGruppoSupporto_internal
        End Get
    End Property

    'telefono gruppo supporto
    Public ReadOnly Property ST_TelefonoGruppoSupporto() As System.Data.SqlTypes.SqlString
        Get
            '... controlla se può caricare le celle del gruppo supporto (caricamento pigro)
            If ST_SwDatiGruppoSupportoCaricati_internal = False Then
                '... flag
                ST_SwDatiGruppoSupportoCaricati_internal = True
                '... carica i dati del gruppo supporto
                CaricaDatiGruppoSupporto(GB_SIDOrganizzazione_internal, ST_SIDTipoGruppoSupporto1_internal, ST_SIDTipoGruppoSupporto2_internal, ST_SIDGruppoSupporto_internal, _
                 ST_DescrizioneGruppoSupporto_internal, _
                 ST_eMailGruppoSupporto_internal, _
                 ST_TelefonoGruppoSupporto_internal)
            End If
            '... restituisce il risultato
            Return ST_TelefonoGruppoSupporto_internal
        End Get
    End Property

    'telefono gruppo supporto
    Public ReadOnly Property ST_VP_TelefonoGruppoSupporto() As System.Data.SqlTypes.SqlString
        Get
            '... controlla se può caricare le celle del gruppo supporto (caricamento pigro)
            If ST_VP_SwDatiGruppoSupportoCaricati_internal = False Then
                '... flag
                ST_VP_SwDatiGruppoSupportoCaricati_internal = True
                '... carica i dati del gruppo supporto
                CaricaDatiGruppoSupporto(GB_SIDOrganizzazione_internal, ST_VP_SIDTipoGruppoSupporto1_internal, ST_VP_SIDTipoGruppoSupporto2_internal, ST_VP_SIDGruppoSupporto_internal, _
                ST_VP_DescrizioneGruppoSupporto_internal, _
                ST_VP_eMailGruppoSupporto_internal, _
                ST_VP_TelefonoGruppoSupporto_internal)
            End If
            '... restituisce il risultato
            Return ST_VP_TelefonoGruppoSupporto_internal
        End Get
    End Property

    'login prima assegnazione
    Public ReadOnly Property ST_LoginOperatorePrimaAssegnazione() As String
        Get

            '... restituisce il risultato
            Return ST_LoginOperatorePrimaAssegnazione_internal

        End Get
    End Property

    'immagine operatore
    Public ReadOnly Property ST_LoginOperatorePrimaAssegnazione_Immagine64() As String
        Get
            '... controlla se può caricare l'immagine dell'operatore (caricamento pigro)
            If ST_SwDatiLoginOperatorePrimaAssegnazione_Immagine64_Caricata_internal = False Then
                '... flag
                ST_SwDatiLoginOperatorePrimaAssegnazione_Immagine64_Caricata_internal = True
                '... carica i dati dell'operatore
                CaricaImmagine64Operatore(GB_SIDOrganizzazione, ST_LoginOperatorePrimaAssegnazione, ST_LoginOperatorePrimaAssegnazione_Immagine64_internal)
            End If
            '... restituisce il risultato
            Return ST_LoginOperatorePrimaAssegnazione_Immagine64_internal
        End Get
    End Property

    'descrizione del login operatore prima assegnazione
    Public ReadOnly Property ST_LoginOperatorePrimaAssegnazione_Descrizione() As String
        Get
            '... controlla se può caricare la descrizione dell'operatore (caricamento pigro)
            If ST_SwDatiLoginOperatorePrimaAssegnazione_Descrizione_Caricata_internal = False Then
                '... flag
                ST_SwDatiLoginOperatorePrimaAssegnazione_Descrizione_Caricata_internal = True
                '... carica i dati dell'operatore
                CaricaDescrizioneOperatore(GB_SIDOrganizzazione, ST_LoginOperatorePrimaAssegnazione, ST_LoginOperatorePrimaAssegnazione_Descrizione_internal)
            End If
            '... restituisce il risultato
            Return ST_LoginOperatorePrimaAssegnazione_Descrizione_internal
        End Get
    End Property

    'login operatore assegnazione
    Public ReadOnly Property ST_LoginOperatoreAssegnazioneCorrente() As String
        Get

            '... restituisce il risultato
            Return ST_LoginOperatoreAssegnazioneCorrente_internal

        End Get
    End Property

    'login operatore assegnazione
    Public ReadOnly Property ST_VP_LoginOperatoreAssegnazioneCorrente() As String
        Get

            '... restituisce il risultato
            Return ST_VP_LoginOperatoreAssegnazioneCorrente_internal

        End Get
    End Property

    'immagine operatore
    Public ReadOnly Property ST_LoginOperatoreAssegnazioneCorrente_Immagine64() As String
        Get
            '... controlla se può caricare l'immagine dell'operatore (caricamento pigro)
            If ST_SwDatiLoginOperatoreAssegnazioneCorrente_Immagine64_Caricata_internal = False Then
                '... flag
                ST_SwDatiLoginOperatoreAssegnazioneCorrente_Immagine64_Caricata_internal = True
                '... carica i dati dell'operatore
                CaricaImmagine64Operatore(GB_SIDOrganizzazione, ST_LoginOperatoreAssegnazioneCorrente, ST_LoginOperatoreAssegnazioneCorrente_Immagine64_internal)
            End If
            '... restituisce il risultato
            Return ST_LoginOperatoreAssegnazioneCorrente_Immagine64_internal
        End Get
    End Property

    'immagine operatore
    Public ReadOnly Property ST_VP_LoginOperatoreAssegnazioneCorrente_Immagine64() As String
        Get
            '... controlla se può caricare l'immagine dell'operatore (caricamento pigro)
            If ST_VP_SwDatiLoginOperatoreAssegnazioneCorrente_Immagine64_Caricata_internal = False Then
                '... flag
                ST_VP_SwDatiLoginOperatoreAssegnazioneCorrente_Immagine64_Caricata_internal = True
                '... carica i dati dell'operatore
                CaricaImmagine64Operatore(GB_SIDOrganizzazione, ST_VP_LoginOperatoreAssegnazioneCorrente, ST_VP_LoginOperatoreAssegnazioneCorrente_Immagine64_internal)
            End If
            '... restituisce il risultato
            Return ST_VP_LoginOperatoreAssegnazioneCorrente_Immagine64_internal
        End Get
    End Property

    'descrizione del login operatore di assegnazione
    Public ReadOnly Property ST_LoginOperatoreAssegnazioneCorrente_Descrizione() As String
        Get
            '... controlla se può caricare la descrizione dell'operatore (caricamento pigro)
            If ST_SwDatiLoginOperatoreAssegnazioneCorrente_Descrizione_Caricata_internal = False Then
                '... flag
                ST_SwDatiLoginOperatoreAssegnazioneCorrente_Descrizione_Caricata_internal = True
                '... carica i dati dell'operatore
                CaricaDescrizioneOperatore(GB_SIDOrganizzazione, ST_LoginOperatoreAssegnazioneCorrente, ST_LoginOperatoreAssegnazioneCorrente_Descrizione_internal)
            End If
            '... restituisce il risultato
            Return ST_LoginOperatoreAssegnazioneCorrente_Descrizione_internal
        End Get
    End Property

    'descrizione del login operatore assegnazione
    Public ReadOnly Property ST_VP_LoginOperatoreAssegnazioneCorrente_Descrizione() As String
        Get
            '... controlla se può caricare la descrizione dell'operatore (caricamento pigro)
            If ST_VP_SwDatiLoginOperatoreAssegnazioneCorrente_Descrizione_Caricata_internal = False Then
                '... flag
                ST_VP_SwDatiLoginOperatoreAssegnazioneCorrente_Descrizione_Caricata_internal = True
                '... carica i dati dell'operatore
                CaricaDescrizioneOperatore(GB_SIDOrganizzazione, ST_VP_LoginOperatoreAssegnazioneCorrente, ST_VP_LoginOperatoreAssegnazioneCorrente_Descrizione_internal)
            End If
            '... restituisce il risultato
            Return ST_VP_LoginOperatoreAssegnazioneCorrente_Descrizione_internal
        End Get
    End Property

    'data prima assegnazione chiamata
    Public ReadOnly Property ST_DataPrimaAssegnazione() As System.Data.SqlTypes.SqlDateTime
        Get

            '... restituisce il risultato
            Return ST_DataPrimaAssegnazione_internal

        End Get
    End Property

    'data assegnazione chiamata corrente
    Public ReadOnly Property ST_DataAssegnazioneCorrente() As System.Data.SqlTypes.SqlDateTime
        Get

            '... restituisce il risultato
            Return ST_DataAssegnazioneCorrente_internal

        End Get
    End Property

    'data assegnazione chiamata corrente
    Public ReadOnly Property ST_VP_DataAssegnazioneCorrente() As System.Data.SqlTypes.SqlDateTime
        Get

            '... restituisce il risultato
            Return ST_VP_DataAssegnazioneCorrente_internal

        End Get
    End Property

    'login operatore assegnato
    Public ReadOnly Property ST_LoginOperatoreAssegnato() As String
        Get

            '... restituisce il risultato
            Return ST_LoginOperatoreAssegnato_internal

        End Get
    End Property

    'login operatore assegnato
    Public ReadOnly Property ST_VP_LoginOperatoreAssegnato() As String
        Get

            '... restituisce il risultato
            Return ST_VP_LoginOperatoreAssegnato_internal

        End Get
    End Property

    'immagine operatore
    Public ReadOnly Property ST_LoginOperatoreAssegnato_Immagine64() As String
        Get
            '... controlla se può caricare l'immagine dell'operatore (caricamento pigro)
            If ST_SwDatiLoginOperatoreAssegnato_Immagine64_Caricata_internal = False Then
                '... flag
                ST_SwDatiLoginOperatoreAssegnato_Immagine64_Caricata_internal = True
                '... carica i dati dell'operatore
                CaricaImmagine64Operatore(GB_SIDOrganizzazione, ST_LoginOperatoreAssegnato, ST_LoginOperatoreAssegnato_Immagine64_internal)
            End If
            '... restituisce il risultato
            Return ST_LoginOperatoreAssegnato_Immagine64_internal
        End Get
    End Property

    'immagine operatore
    Public ReadOnly Property ST_VP_LoginOperatoreAssegnato_Immagine64() As String
        Get
            '... controlla se può caricare l'immagine dell'operatore (caricamento pigro)
            If ST_VP_SwDatiLoginOperatoreAssegnato_Immagine64_Caricata_internal = False Then
                '... flag
                ST_VP_SwDatiLoginOperatoreAssegnato_Immagine64_Caricata_internal = True
                '... carica i dati dell'operatore
                CaricaImmagine64Operatore(GB_SIDOrganizzazione, ST_VP_LoginOperatoreAssegnato, ST_VP_LoginOperatoreAssegnato_Immagine64_internal)
            End If
            '... restituisce il risultato
            Return ST_VP_LoginOperatoreAssegnato_Immagine64_internal
        End Get
    End Property

    'descrizione operatore assegnato
    Public ReadOnly Property ST_DescrizioneOperatoreAssegnato() As String
        Get
            '... controlla se può caricare le celle dell'operatore sistema (caricamento pigro)
            If ST_SwDatiOperatoreAssegnatoCaricati_internal = False Then
                ' The flag is raised before the load. If CaricaDatiOperatoreAssegnato throws,
                ' later reads return the description as it was left and do not try again. The
                ' description is loaded at most once per instance, whatever the later outcome.
                ST_SwDatiOperatoreAssegnatoCaricati_internal = True
                ' The operator descriptions read through CaricaDescrizioneOperatore take only the
                ' organization and a login. This lookup also receives both support-group types and
                ' the support group, so the description depends on the group the call is assigned
                ' to as well as on the login. All four keys here are current values. Keep the
                ' group keys and the login from the same set when changing this call, so the
                ' lookup matches the assignment as this object holds it.
                Me.CaricaDatiOperatoreAssegnato(GB_SIDOrganizzazione_internal, ST_SIDTipoGruppoSupporto1_internal, ST_SIDTipoGruppoSupporto2_internal, ST_SIDGruppoSupporto_internal, ST_LoginOperatoreAssegnato_internal, ST_DescrizioneOperatoreAssegnato_internal)
            End If
            '... restituisce il risultato
            Return ST_DescrizioneOperatoreAssegnato_internal
        End Get
    End Property

    'descrizione operatore assegnato
    Public ReadOnly Property ST_VP_DescrizioneOperatoreAssegnato() As String
        Get
            '... controlla se può caricare le celle dell'operatore sistema (caricamento pigro)
            If ST_VP_SwDatiOperatoreAssegnatoCaricati_internal = False Then
                ' The previous values have their own flag. It is raised before the call, so a
                ' failed load is not retried on later reads.
                ST_VP_SwDatiOperatoreAssegnatoCaricati_internal = True
                ' This is the previous-values version of the assigned-operator lookup. All three
                ' group keys and the login come together from the ST_VP_ fields, and the result
                ' goes to its own field. That way the current and previous descriptions are cached
                ' independently and neither read disturbs the other.
                Me.CaricaDatiOperatoreAssegnato(GB_SIDOrganizzazione_internal, ST_VP_SIDTipoGruppoSupporto1_internal, ST_VP_SIDTipoGruppoSupporto2_internal, ST_VP_SIDGruppoSupporto_internal, ST_VP_LoginOperatoreAssegnato_internal, ST_VP_DescrizioneOperatoreAssegnato_internal)
            End If
            '... restituisce il risultato
            Return ST_VP_DescrizioneOperatoreAssegnato_internal
        End Get
    End Property

    'data annullamento chiamata
    Public ReadOnly Property ST_DataAnnullamento() As System.Data.SqlTypes.SqlDateTime
        Get

            '... restituisce il risultato
            Return ST_DataAnnullamento_internal

        End Get
    End Property

    'data annullamento chiamata
    Public ReadOnly Property ST_VP_DataAnnullamento() As System.Data.SqlTypes.SqlDateTime
        Get

            '... restituisce il risultato
            Return ST_VP_DataAnnullamento_internal

        End Get
    End Property

    'login operatore annullamento
    Public ReadOnly Property ST_LoginOperatoreAnnullamento() As String
        Get

            '... restituisce il risultato
            Return ST_LoginOperatoreAnnullamento_internal

        End Get
    End Property

    'login operatore annullamento
    Public ReadOnly Property ST_VP_LoginOperatoreAnnullamento() As String
        Get

            '... restituisce il risultato
            Return ST_VP_LoginOperatoreAnnullamento_internal

        End Get
    End Property

    'immagine operatore annullamento
    Public ReadOnly Property ST_LoginOperatoreAnnullamento_Immagine64() As String
        Get
            '... controlla se può caricare l'immagine dell'operatore (caricamento pigro)
            If ST_SwDatiLoginOperatoreAnnullamento_Immagine64_Caricata_internal = False Then
                '... flag
                ST_SwDatiLoginOperatoreAnnullamento_Immagine64_Caricata_internal = True
                '... carica i dati dell'operatore
                CaricaImmagine64Operatore(GB_SIDOrganizzazione, ST_LoginOperatoreAnnullamento, ST_LoginOperatoreAnnullamento_Immagine64_internal)
            End If
            '... restituisce il risultato
            Return ST_LoginOperatoreAnnullamento_Immagine64_internal
        End Get
    End Property

    'immagine operatore annullamento
    Public ReadOnly Property ST_VP_LoginOperatoreAnnullamento_Immagine64() As String
        Get
            '... controlla se può caricare l'immagine dell'operatore (caricamento pigro)
            If ST_VP_SwDatiLoginOperatoreAnnullamento_Immagine64_Caricata_internal = False Then
                '... flag
                ST_VP_SwDatiLoginOperatoreAnnullamento_Immagine64_Caricata_internal = True
                '... carica i dati dell'operatore
                CaricaImmagine64Operatore(GB_SIDOrganizzazione, ST_VP_LoginOperatoreAnnullamento, ST_VP_LoginOperatoreAnnullamento_Immagine64_internal)
            End If
            '... restituisce il risultato
            Return ST_VP_LoginOperatoreAnnullamento_Immagine64_internal
        End Get
    End Property

#End Region


End Class
