Imports System.Data.SqlTypes
Imports System.Data.SqlClient
Imports System.Net.Mail

Partial Class OggettoMail

#Region "Proprietà per CRM"

#Region " OggettoMail - HardwareHD "

''' <summary>Accede alla Proprietà HOO_TelefonoAbitazione. Aggiorna se necessario i dati del Oggetto</summary>
''' <remarks>Aggiorna anche i dati relativi alla Postazione e al Proprietario dell'Oggetto corrente</remarks>
Public ReadOnly Property HOO_TelefonoAbitazione() As System.Data.SqlTypes.SqlString
    Get
        ' carica i dati relativi all'oggetto corrente
        Me.CaricaDatiOggettoHardware()

        ' carica i dati degli oggetti relativi alla poszione/persona
        Me.CaricaDatiPostazioneProprietarioOggettoHardware()

        ' No lookup of its own runs here. The value is whatever the two loaders above have
        ' left in the field, and they run on every read.
        Return Me.HOO_TelefonoAbitazione_internal
    End Get
End Property

''' <summary>Accede alla Proprietà HOO_VP_TelefonoAbitazione.</summary>
''' <remarks>Non esegue l'aggiornamento dei dati. Usare opportunamente le altre proprietà HOO_VP</remarks>
Public ReadOnly Property HOO_VP_TelefonoAbitazione() As System.Data.SqlTypes.SqlString
    Get
        'carica i dati relativi all'oggetto corrente
        Me.CaricaDatiOggettoHardware_ValoriPrecedenti()

        ' carica i dati degli oggetti relativi alla poszione/persona
        Me.CaricaDatiPostazioneProprietarioOggettoHardware_ValoriPrecedenti()

        ' This getter runs both _ValoriPrecedenti loaders, whatever its remarks say. The first
        ' read of any HOO_VP property can therefore trigger the previous-values load.
        Return Me.HOO_VP_TelefonoAbitazione_internal
    End Get
End Property

''' <summary>Accede alla Proprietà HOO_TelefonoAbitazione2. Aggiorna se necessario i dati del Oggetto</summary>
''' <remarks>Aggiorna anche i dati relativi alla Postazione e al Proprietario dell'Oggetto corrente</remarks>
Public ReadOnly Property HOO_TelefonoAbitazione2() As System.Data.SqlTypes.SqlString
    Get
        ' carica i dati relativi all'oggetto corrente
        Me.CaricaDatiOggettoHardware()

        ' carica i dati degli oggetti relativi alla poszione/persona
        Me.CaricaDatiPostazioneProprietarioOggettoHardware()

        Return Me.HOO_TelefonoAbitazione2_internal
    End Get
End Property

''' <summary>Accede alla Proprietà HOO_VP_TelefonoAbitazione2.</summary>
''' <remarks>Non esegue l'aggiornamento dei dati. Usare opportunamente le altre proprietà HOO_VP</remarks>
Public ReadOnly Property HOO_VP_TelefonoAbitazione2() As System.Data.SqlTypes.SqlString
    Get
        'carica i dati relativi all'oggetto corrente
        Me.CaricaDatiOggettoHardware_ValoriPrecedenti()

        ' carica i dati degli oggetti relativi alla poszione/persona
        Me.CaricaDatiPostazioneProprietarioOggettoHardware_ValoriPrecedenti()

        Return Me.HOO_VP_TelefonoAbitazione2_internal
    End Get
End Property

''' <summary>Accede alla Proprietà HOO_eMail. Aggiorna se necessario i dati del Oggetto</summary>
''' <remarks>Aggiorna anche i dati relativi alla Postazione e al Proprietario dell'Oggetto corrente</remarks>
Public ReadOnly Property HOO_eMail() As System.Data.SqlTypes.SqlString
    Get
        ' carica i dati relativi all'oggetto corrente
        Me.CaricaDatiOggettoHardware()

        ' carica i dati degli oggetti relativi alla poszione/persona
        Me.CaricaDatiPostazioneProprietarioOggettoHardware()

        ' As a SqlString, an absent address arrives as SqlString.Null. Test IsNull before
        ' reading .Value, which throws on Null.
        Return Me.HOO_eMail_internal
    End Get
End Property

''' <summary>Accede alla Proprietà HOO_VP_eMail.</summary>
''' <remarks>Non esegue l'aggiornamento dei dati. Usare opportunamente le altre proprietà HOO_VP</remarks>
Public ReadOnly Property HOO_VP_eMail() As System.Data.SqlTypes.SqlString
    Get
        'carica i dati relativi all'oggetto corrente
        Me.CaricaDatiOggettoHardware_ValoriPrecedenti()

        ' carica i dati degli oggetti relativi alla poszione/persona
        Me.CaricaDatiPostazioneProprietarioOggettoHardware_ValoriPrecedenti()

        ' The previous e-mail comes from the _ValoriPrecedenti loaders only, so comparing it
        ' with HOO_eMail needs both properties read.
        Return Me.HOO_VP_eMail_internal
    End Get
End Property

''' <summary>Accede alla Proprietà HOO_Dipartimento. Aggiorna se necessario i dati del Oggetto</summary>
''' <remarks>Aggiorna anche i dati relativi alla Postazione e al Proprietario dell'Oggetto corrente</remarks>
Public ReadOnly Property HOO_Dipartimento() As System.Data.SqlTypes.SqlString
    Get
        ' carica i dati relativi all'oggetto corrente
        Me.CaricaDatiOggettoHardware()

        ' carica i dati degli oggetti relativi alla poszione/persona
        Me.CaricaDatiPostazioneProprietarioOggettoHardware()

        Return Me.HOO_Dipartimento_internal
    End Get
End Property

''' <summary>Accede alla Proprietà HOO_VP_Dipartimento.</summary>
''' <remarks>Non esegue l'aggiornamento dei dati. Usare opportunamente le altre proprietà HOO_VP</remarks>
Public ReadOnly Property HOO_VP_Dipartimento() As System.Data.SqlTypes.SqlString
    Get
        'carica i dati relativi all'oggetto corrente
        Me.CaricaDatiOggettoHardware_ValoriPrecedenti()

        ' carica i dati degli oggetti relativi alla poszione/persona
        Me.CaricaDatiPostazioneProprietarioOggettoHardware_ValoriPrecedenti()

        Return Me.HOO_VP_Dipartimento_internal
    End Get
End Property

''' <summary>Accede alla Proprietà HOO_NotePostazione. Aggiorna se necessario i dati del Oggetto</summary>
''' <remarks>Aggiorna anche i dati relativi alla Postazione e al Proprietario dell'Oggetto corrente</remarks>
Public ReadOnly Property HOO_NotePostazione() As System.Data.SqlTypes.SqlString
    Get
        ' carica i dati relativi all'oggetto corrente
        Me.CaricaDatiOggettoHardware()

        ' carica i dati degli oggetti relativi alla poszione/persona
        Me.CaricaDatiPostazioneProprietarioOggettoHardware()

        Return Me.HOO_NotePostazione_internal
    End Get
End Property

''' <summary>Accede alla Proprietà HOO_VP_NotePostazione.</summary>
''' <remarks>Non esegue l'aggiornamento dei dati. Usare opportunamente le altre proprietà HOO_VP</remarks>
Public ReadOnly Property HOO_VP_NotePostazione() As System.Data.SqlTypes.SqlString
    Get
        'carica i dati relativi all'oggetto corrente
        Me.CaricaDatiOggettoHardware_ValoriPrecedenti()

        ' carica i dati degli oggetti relativi alla poszione/persona
        Me.CaricaDatiPostazioneProprietarioOggettoHardware_ValoriPrecedenti()

        Return Me.HOO_VP_NotePostazione_internal
    End Get
End Property

''' <summary>Accede alla Proprietà HOO_SIDCentroCosto. Aggiorna se necessario i dati del Oggetto</summary>
''' <remarks>Aggiorna anche i dati relativi alla Postazione e al Proprietario dell'Oggetto corrente</remarks>
Public ReadOnly Property HOO_SIDCentroCosto() As System.Data.SqlTypes.SqlGuid
    Get
        ' carica i dati relativi all'oggetto corrente
        Me.CaricaDatiOggettoHardware()

        ' carica i dati degli oggetti relativi alla poszione/persona
        Me.CaricaDatiPostazioneProprietarioOggettoHardware()

        ' Reading this SID never loads the cost centre description. HOO_DescrizioneCentroCosto
        ' does that, using this field as its key.
        Return Me.HOO_SIDCentroCosto_internal
    End Get
End Property

''' <summary>Accede alla Proprietà HOO_VP_SIDCentroCosto.</summary>
''' <remarks>Non esegue l'aggiornamento dei dati. Usare opportunamente le altre proprietà HOO_VP</remarks>
Public ReadOnly Property HOO_VP_SIDCentroCosto() As System.Data.SqlTypes.SqlGuid
    Get
        'carica i dati relativi all'oggetto corrente
        Me.CaricaDatiOggettoHardware_ValoriPrecedenti()

        ' carica i dati degli oggetti relativi alla poszione/persona
        Me.CaricaDatiPostazioneProprietarioOggettoHardware_ValoriPrecedenti()

        ' This is the key HOO_VP_DescrizioneCentroCosto passes to CaricaDatiCentroCosto. It
        ' may be SqlGuid.Null, whose .Value throws.
        Return Me.HOO_VP_SIDCentroCosto_internal
    End Get
End Property

''' <summary>
''' Accede alla Proprieta HOO_DescrizioneCentroCosto. Aggiorna se necessario, in base al valore della proprietà HOO_SIDCentroCosto,
''' i dati del Centro di Costo e dell'Oggetto corrente. 
''' </summary>
''' <remarks>Aggiorna anche i dati relativi alla Postazione e al Proprietario dell'Oggetto corrente</remarks>
Public ReadOnly Property HOO_DescrizioneCentroCosto() As System.Data.SqlTypes.SqlString
    Get
        ' carica i dati relativi all'oggetto corrente
        Me.CaricaDatiOggettoHardware()

        ' carica i dati degli oggetti relativi alla poszione/persona
        Me.CaricaDatiPostazioneProprietarioOggettoHardware()

        ' se non è già stato fatto, carica i dati del centro di costo
        If Me.HOO_SwDatiCentroCostoCaricati_internal = False Then
            ' The flag is raised before the lookup, so the lookup runs at most once per
            ' instance. If CaricaDatiCentroCosto throws, later reads skip it and return the
            ' description field as it stood. This file only ever sets the flag to True, so a
            ' later change of HOO_SIDCentroCosto_internal does not bring a new description.
            Me.HOO_SwDatiCentroCostoCaricati_internal = True
            ' This runs after the two loaders so the SID it receives is the one they leave in
            ' HOO_SIDCentroCosto_internal. The organization SID scopes the lookup, and the
            ' description field passed last is the one returned below.
            CaricaDatiCentroCosto(Me.GB_SIDOrganizzazione_internal, Me.HOO_SIDCentroCosto_internal, Me.HOO_DescrizioneCentroCosto_internal)
        End If

        ' The object loaders still run on every read, even once the description flag is set.
        Return Me.HOO_DescrizioneCentroCosto_internal
    End Get
End Property

''' <summary>
''' Accede alla Proprieta HOO_VP_DescrizioneCentroCosto. Aggiorna se necessario, in base al valore della proprietà HOO_VP_SIDCentroCosto,
''' i dati del Centro di Costo e dell'Oggetto corrente. 
''' </summary>
''' <remarks>Aggiorna anche i dati relativi alla Postazione e al Proprietario dell'Oggetto corrente</remarks>
Public ReadOnly Property HOO_VP_DescrizioneCentroCosto() As System.Data.SqlTypes.SqlString
    Get
        ' carica i dati relativi all'oggetto corrente
        Me.CaricaDatiOggettoHardware_ValoriPrecedenti()

        ' carica i dati degli oggetti relativi alla poszione/persona
        Me.CaricaDatiPostazioneProprietarioOggettoHardware_ValoriPrecedenti()

        ' se non è già stato fatto, carica i dati del centro di costo
        If Me.HOO_VP_SwDatiCentroCostoCaricati_internal = False Then
            ' This previous-value flag is independent of
            ' HOO_SwDatiCentroCostoCaricati_internal. Reading the current description does not
            ' satisfy it, and the reverse holds too.
            Me.HOO_VP_SwDatiCentroCostoCaricati_internal = True
            ' The current GB_SIDOrganizzazione_internal is used because there is no
            ' previous-value organization field. Current and previous lookups are therefore
            ' scoped to the same organization.
            Me.CaricaDatiCentroCosto(Me.GB_SIDOrganizzazione_internal, Me.HOO_VP_SIDCentroCosto_internal, Me.HOO_VP_DescrizioneCentroCosto_internal)
        End If

        Return Me.HOO_VP_DescrizioneCentroCosto_internal
    End Get
End Property

''' <summary>Accede alla Proprietà HOO_SIDCentroSubCosto. Aggiorna se necessario i dati del Oggetto</summary>
''' <remarks>Aggiorna anche i dati relativi alla Postazione e al Proprietario dell'Oggetto corrente</remarks>
Public ReadOnly Property HOO_SIDCentroSubCosto() As System.Data.SqlTypes.SqlGuid
    Get
        ' carica i dati relativi all'oggetto corrente
        Me.CaricaDatiOggettoHardware()

        ' carica i dati degli oggetti relativi alla poszione/persona
        Me.CaricaDatiPostazioneProprietarioOggettoHardware()

        ' This SID is passed to the sub and subsub lookups together with
        ' HOO_SIDCentroCosto_internal.
        Return Me.HOO_SIDCentroSubCosto_internal
    End Get
End Property

''' <summary>Accede alla Proprietà HOO_VP_SIDCentroSubCosto.</summary>
''' <remarks>Non esegue l'aggiornamento dei dati. Usare opportunamente le altre proprietà HOO_VP</remarks>
Public ReadOnly Property HOO_VP_SIDCentroSubCosto() As System.Data.SqlTypes.SqlGuid
    Get
        'carica i dati relativi all'oggetto corrente
        Me.CaricaDatiOggettoHardware_ValoriPrecedenti()

        ' carica i dati degli oggetti relativi alla poszione/persona
        Me.CaricaDatiPostazioneProprietarioOggettoHardware_ValoriPrecedenti()

        Return Me.HOO_VP_SIDCentroSubCosto_internal
    End Get
End Property

''' <summary>
''' Accede alla Proprieta HOO_DescrizioneCentroSubCosto. Aggiorna se necessario, in base al valore della proprietà HOO_SIDCentroSubCosto,
''' i dati del Centro di Sub Costo e dell'Oggetto corrente. 
''' </summary>
''' <remarks>Aggiorna anche i dati relativi alla Postazione e al Proprietario dell'Oggetto corrente</remarks>
Public ReadOnly Property HOO_DescrizioneCentroSubCosto() As System.Data.SqlTypes.SqlString
    Get
        ' carica i dati relativi all'oggetto corrente
        Me.CaricaDatiOggettoHardware()

        ' carica i dati degli oggetti relativi alla poszione/persona
        Me.CaricaDatiPostazioneProprietarioOggettoHardware()

        ' se non è già stato fatto, carica i dati del centro di sub costo
        If Me.HOO_SwDatiCentroSubCostoCaricati_internal = False Then
            ' The flag is raised before the lookup, so a failing CaricaDatiCentroSubCosto is
            ' not retried on later reads.
            Me.HOO_SwDatiCentroSubCostoCaricati_internal = True
            ' The sub cost centre is looked up under its parent, so
            ' HOO_SIDCentroCosto_internal is passed along with the sub SID and the description
            ' depends on both levels. This does not set
            ' HOO_SwDatiCentroCostoCaricati_internal, so the parent description still needs
            ' its own load.
            Me.CaricaDatiCentroSubCosto(Me.GB_SIDOrganizzazione_internal, Me.HOO_SIDCentroCosto_internal, Me.HOO_SIDCentroSubCosto_internal, Me.HOO_DescrizioneCentroSubCosto_internal)
        End If

        Return Me.HOO_DescrizioneCentroSubCosto_internal
    End Get
End Property

''' <summary>
''' Accede alla Proprieta HOO_VP_DescrizioneCentroSubCosto. Aggiorna se necessario, in base al valore della proprietà HOO_VP_SIDCentroSubCosto,
''' i dati del Centro di Sub Costo e dell'Oggetto corrente. 
''' </summary>
''' <remarks>Aggiorna anche i dati relativi alla Postazione e al Proprietario dell'Oggetto corrente</remarks>
Public ReadOnly Property HOO_VP_DescrizioneCentroSubCosto() As System.Data.SqlTypes.SqlString
    Get
        ' carica i dati relativi all'oggetto corrente
        Me.CaricaDatiOggettoHardware_ValoriPrecedenti()

        ' carica i dati degli oggetti relativi alla poszione/persona
        Me.CaricaDatiPostazioneProprietarioOggettoHardware_ValoriPrecedenti()

        ' se non è già stato fatto, carica i dati del centro di sub costo
        If Me.HOO_VP_SwDatiCentroSubCostoCaricati_internal = False Then
            ' This flag is separate from the current-value one, so the previous sub
            ' description loads at most once, on its own first read.
            Me.HOO_VP_SwDatiCentroSubCostoCaricati_internal = True
            ' Both SIDs come from the previous values, so the lookup never mixes a previous
            ' sub SID with the current parent.
            Me.CaricaDatiCentroSubCosto(Me.GB_SIDOrganizzazione_internal, Me.HOO_VP_SIDCentroCosto_internal, Me.HOO_VP_SIDCentroSubCosto_internal, Me.HOO_VP_DescrizioneCentroSubCosto_internal)
        End If

        Return Me.HOO_VP_DescrizioneCentroSubCosto_internal
    End Get
End Property

''' <summary>Accede alla Proprietà HOO_SIDCentroSubSubCosto. Aggiorna se necessario i dati del Oggetto</summary>
''' <remarks>Aggiorna anche i dati relativi alla Postazione e al Proprietario dell'Oggetto corrente</remarks>
Public ReadOnly Property HOO_SIDCentroSubSubCosto() As System.Data.SqlTypes.SqlGuid
    Get
        ' carica i dati relativi all'oggetto corrente
        Me.CaricaDatiOggettoHardware()

        ' carica i dati degli oggetti relativi alla poszione/persona
        Me.CaricaDatiPostazioneProprietarioOggettoHardware()

        ' The subsub SID is only meaningful together with the two parent SIDs, which the
        ' subsub lookup receives alongside it.
        Return Me.HOO_SIDCentroSubSubCosto_internal
    End Get
End Property

''' <summary>Accede alla Proprietà HOO_VP_SIDCentroSubSubCosto.</summary>
''' <remarks>Non esegue l'aggiornamento dei dati. Usare opportunamente le altre proprietà HOO_VP</remarks>
Public ReadOnly Property HOO_VP_SIDCentroSubSubCosto() As System.Data.SqlTypes.SqlGuid
    Get
        'carica i dati relativi all'oggetto corrente
        Me.CaricaDatiOggettoHardware_ValoriPrecedenti()

        ' carica i dati degli oggetti relativi alla poszione/persona
        Me.CaricaDatiPostazioneProprietarioOggettoHardware_ValoriPrecedenti()

        Return Me.HOO_VP_SIDCentroSubSubCosto_internal
    End Get
End Property

''' <summary>
''' Accede alla Proprieta HOO_DescrizioneCentroSubSubCosto. Aggiorna se necessario, in base al valore della proprietà HOO_SIDCentroSubSubCosto,
''' i dati del Centro di SubSub Costo e dell'Oggetto corrente. 
''' </summary>
''' <remarks>Aggiorna anche i dati relativi alla Postazione e al Proprietario dell'Oggetto corrente</remarks>
Public ReadOnly Property HOO_DescrizioneCentroSubSubCosto() As System.Data.SqlTypes.SqlString
    Get
        ' carica i dati relativi all'oggetto corrente
        Me.CaricaDatiOggettoHardware()

        ' carica i dati degli oggetti relativi alla poszione/persona
        Me.CaricaDatiPostazioneProprietarioOggettoHardware()

        ' se non è già stato fatto, carica i dati del centro di subsub costo
        If Me.HOO_SwDatiCentroSubSubCostoCaricati_internal = False Then
            ' The flag is set before the lookup. Later reads return the stored description
            ' even if the SID fields have since changed.
            Me.HOO_SwDatiCentroSubSubCostoCaricati_internal = True
            ' All three levels are passed, so the subsub description depends on the whole
            ' chain. Each level keeps its own flag, and reading this one loads neither the
            ' cost centre nor the sub cost centre description.
            Me.CaricaDatiCentroSubSubCosto(Me.GB_SIDOrganizzazione_internal, Me.HOO_SIDCentroCosto_internal, Me.HOO_SIDCentroSubCosto_internal, Me.HOO_SIDCentroSubSubCosto_internal, Me.HOO_DescrizioneCentroSubSubCosto_internal)
        End If

        Return Me.HOO_DescrizioneCentroSubSubCosto_internal
    End Get
End Property

''' <summary>
''' Accede alla Proprieta HOO_VP_DescrizioneCentroSubSubCosto. Aggiorna se necessario, in base al valore della proprietà HOO_VP_SIDCentroSubSubCosto,
''' i dati del Centro di SubSub Costo e dell'Oggetto corrente. 
''' </summary>
''' <remarks>Aggiorna anche i dati relativi alla Postazione e al Proprietario dell'Oggetto corrente</remarks>
Public ReadOnly Property HOO_VP_DescrizioneCentroSubSubCosto() As System.Data.SqlTypes.SqlString
    Get
        ' carica i dati relativi all'oggetto corrente
        Me.CaricaDatiOggettoHardware_ValoriPrecedenti()

        ' carica i dati degli oggetti relativi alla poszione/persona
        Me.CaricaDatiPostazioneProprietarioOggettoHardware_ValoriPrecedenti()

        ' se non è già stato fatto, carica i dati del centro di subsub costo
        If Me.HOO_VP_SwDatiCentroSubSubCostoCaricati_internal = False Then
            Me.HOO_VP_SwDatiCentroSubSubCostoCaricati_internal = True
            ' All three previous SIDs are passed together with the current organization SID.
            ' The flag above is raised first, so a failing lookup is not retried on later
            ' reads.
            Me.CaricaDatiCentroSubSubCosto(Me.GB_SIDOrganizzazione_internal, Me.HOO_VP_SIDCentroCosto_internal, Me.HOO_VP_SIDCentroSubCosto_internal, Me.HOO_VP_SIDCentroSubSubCosto_internal, Me.HOO_VP_DescrizioneCentroSubSubCosto_internal)
        End If

        Return Me.HOO_VP_DescrizioneCentroSubSubCosto_internal
    End Get
End Property

''' <summary>Accede alla Proprietà HOO_AttivaAssistenza. Aggiorna se necessario i dati del Oggetto</summary>
''' <remarks>Aggiorna anche i dati relativi alla Postazione e al Proprietario dell'Oggetto corrente</remarks>
Public ReadOnly Property HOO_AttivaAssistenza() As System.Data.SqlTypes.SqlBoolean
    Get
        ' carica i dati relativi all'oggetto corrente
        Me.CaricaDatiOggettoHardware()

        ' carica i dati degli oggetti relativi alla poszione/persona
        Me.CaricaDatiPostazioneProprietarioOggettoHardware()

        ' As a SqlBoolean this may be Null, and converting Null to Boolean or reading .Value
        ' throws SqlNullValueException. Use IsTrue where Null should count as not active.
        Return Me.HOO_AttivaAssistenza_internal
    End Get
End Property

''' <summary>Accede alla Proprietà HOO_VP_AttivaAssistenza.</summary>
''' <remarks>Non esegue l'aggiornamento dei dati. Usare opportunamente le altre proprietà HOO_VP</remarks>
Public ReadOnly Property HOO_VP_AttivaAssistenza() As System.Data.SqlTypes.SqlBoolean
    Get
        'carica i dati relativi all'oggetto corrente
        Me.CaricaDatiOggettoHardware_ValoriPrecedenti()

        ' carica i dati degli oggetti relativi alla poszione/persona
        Me.CaricaDatiPostazioneProprietarioOggettoHardware_ValoriPrecedenti()

        ' The previous flag may be Null as well. Comparing it with the current one through =
        ' gives SqlBoolean.Null when either side is Null.
        Return Me.HOO_VP_AttivaAssistenza_internal
    End Get
End Property

''' <summary>Accede alla Proprietà HOO_AttivaAggiornamentoAutomatico. Aggiorna se necessario i dati del Oggetto</summary>
''' <remarks>Aggiorna anche i dati relativi alla Postazione e al Proprietario dell'Oggetto corrente</remarks>
Public ReadOnly Property HOO_AttivaAggiornamentoAutomatico() As System.Data.SqlTypes.SqlBoolean
    Get
        ' carica i dati relativi all'oggetto corrente
        Me.CaricaDatiOggettoHardware()

        ' carica i dati degli oggetti relativi alla poszione/persona
        Me.CaricaDatiPostazioneProprietarioOggettoHardware()

        ' Same Null rule as HOO_AttivaAssistenza. Use IsTrue or IsFalse rather than converting
        ' to Boolean directly.
        Return Me.HOO_AttivaAggiornamentoAutomatico_internal
    End Get
End Property

''' <summary>Accede alla Proprietà HOO_VP_AttivaAggiornamentoAutomatico.</summary>
''' <remarks>Non esegue l'aggiornamento dei dati. Usare opportunamente le altre proprietà HOO_VP</remarks>
Public ReadOnly Property HOO_VP_AttivaAggiornamentoAutomatico() As System.Data.SqlTypes.SqlBoolean
    Get
        'carica i dati relativi all'oggetto corrente
        Me.CaricaDatiOggettoHardware_ValoriPrecedenti()

        ' carica i dati degli oggetti relativi alla poszione/persona
        Me.CaricaDatiPostazioneProprietarioOggettoHardware_ValoriPrecedenti()

        Return Me.HOO_VP_AttivaAggiornamentoAutomatico_internal
    End Get
End Property

''' <summary>Accede alla Proprietà HOO_DataUltimoAggiornamentoAutomatico. Aggiorna se necessario i dati del Oggetto</summary>
''' <remarks>Aggiorna anche i dati relativi alla Postazione e al Proprietario dell'Oggetto corrente</remarks>
Public ReadOnly Property HOO_DataUltimoAggiornamentoAutomatico() As System.Data.SqlTypes.SqlDateTime
    Get
        ' carica i dati relativi all'oggetto corrente
        Me.CaricaDatiOggettoHardware()

        ' carica i dati degli oggetti relativi alla poszione/persona
        Me.CaricaDatiPostazioneProprietarioOggettoHardware()

        ' This may be SqlDateTime.Null, and .Value throws on Null.
        Return Me.HOO_DataUltimoAggiornamentoAutomatico_internal
    End Get
End Property

''' <summary>Accede alla Proprietà HOO_VP_DataUltimoAggiornamentoAutomatico.</summary>
''' <remarks>Non esegue l'aggiornamento dei dati. Usare opportunamente le altre proprietà HOO_VP</remarks>
Public ReadOnly Property HOO_VP_DataUltimoAggiornamentoAutomatico() As System.Data.SqlTypes.SqlDateTime
    Get
        'carica i dati relativi all'oggetto corrente
        Me.CaricaDatiOggettoHardware_ValoriPrecedenti()

        ' carica i dati degli oggetti relativi alla poszione/persona
        Me.CaricaDatiPostazioneProprietarioOggettoHardware_ValoriPrecedenti()

        ' The previous value may be Null while the current one is set, or the reverse, so
        ' check IsNull on each before comparing.
        Return Me.HOO_VP_DataUltimoAggiornamentoAutomatico_internal
    End Get
End Property

#End Region

#Region " OggettoMail - FornitoreSupporto "

''' <summary>Accede alla Proprietà HOO_SIDFornitoreSupporto. Aggiorna se necessario i dati del Oggetto</summary>
''' <remarks>Aggiorna anche i dati relativi alla Postazione e al Proprietario dell'Oggetto corrente</remarks>
Public ReadOnly Property HOO_SIDFornitoreSupporto() As System.Data.SqlTypes.SqlGuid
    Get
        ' carica i dati relativi all'oggetto corrente
        Me.CaricaDatiOggettoHardware()

        ' carica i dati degli oggetti relativi alla poszione/persona
        Me.CaricaDatiPostazioneProprietarioOggettoHardware()

        ' This SID is the key for CaricaDatiFornitore in the supplier properties below.
        ' Reading it alone loads no supplier data.
        Return Me.HOO_SIDFornitoreSupporto_internal
    End Get
End Property

''' <summary>Accede alla Proprietà HOO_VP_SIDFornitoreSupporto.</summary>
''' <remarks>Non esegue l'aggiornamento dei dati. Usare opportunamente le altre proprietà HOO_VP</remarks>
Public ReadOnly Property HOO_VP_SIDFornitoreSupporto() As System.Data.SqlTypes.SqlGuid
    Get
        'carica i dati relativi all'oggetto corrente
        Me.CaricaDatiOggettoHardware_ValoriPrecedenti()

        ' carica i dati degli oggetti relativi alla poszione/persona
        Me.CaricaDatiPostazioneProprietarioOggettoHardware_ValoriPrecedenti()

        ' This is the key for the previous-value supplier lookup. It may be SqlGuid.Null.
        Return Me.HOO_VP_SIDFornitoreSupporto_internal
    End Get
End Property

''' <summary>Accede alla Proprieta HOO_DescrizioneFornitoreSupporto) Aggiorna se necessario i dati del Fornitore/Società Assicuratrice e dell'Oggetto corrente.</summary>
''' <remarks>Aggiorna anche i dati relativi alla Postazione e al Proprietario dell'Oggetto corrente</remarks>
Public ReadOnly Property HOO_DescrizioneFornitoreSupporto() As System.Data.SqlTypes.SqlString
    Get
        ' carica i dati relativi all'oggetto corrente
        Me.CaricaDatiOggettoHardware()

        ' carica i dati degli oggetti relativi alla poszione/persona
        Me.CaricaDatiPostazioneProprietarioOggettoHardware()

        ' se non è già stato fatto, carica i dati del fornitore/società assicuratrice
        If Me.HOO_SwDatiFornitoreSupportoCaricati_internal = False Then
            ' One flag serves all five supplier properties. The first read of any of them
            ' loads description, address, phone, e-mail, website and notes in a single call,
            ' and later reads of the others skip it.
            Me.HOO_SwDatiFornitoreSupportoCaricati_internal = True
            ' The argument order is SID, description, address, phone, e-mail, website, notes.
            ' Swapping two fields here would swap those values for every supplier property
            ' that shares this flag.
            Me.CaricaDatiFornitore(Me.GB_SIDOrganizzazione_internal, Me.HOO_SIDFornitoreSupporto_internal, Me.HOO_DescrizioneFornitoreSupporto_internal, Me.HOO_IndirizzoFornitoreSupporto_internal, Me.HOO_TelefonoFornitoreSupporto_internal, Me.HOO_eMailFornitoreSupporto_internal, Me.HOO_SitoWebFornitoreSupporto_internal, Me.HOO_NoteFornitoreSupporto_internal)
        End If

        ' Any of the five supplier getters can be the one that loads this field, so its value
        ' does not depend on which property is read first.
        Return Me.HOO_DescrizioneFornitoreSupporto_internal
    End Get
End Property

''' <summary>
''' Accede alla Proprieta HOO_VP_DescrizioneFornitoreSupporto) Aggiorna se necessario i dati del Fornitore/Società Assicuratrice e dell'Oggetto corrente.
''' </summary>
''' <remarks>Aggiorna anche i dati relativi alla Postazione e al Proprietario dell'Oggetto corrente</remarks>
Public ReadOnly Property HOO_VP_DescrizioneFornitoreSupporto() As System.Data.SqlTypes.SqlString
    Get
        ' carica i dati relativi all'oggetto corrente
        Me.CaricaDatiOggettoHardware_ValoriPrecedenti()

        ' carica i dati degli oggetti relativi alla poszione/persona
        Me.CaricaDatiPostazioneProprietarioOggettoHardware_ValoriPrecedenti()

        ' se non è già stato fatto, carica i dati del fornitore/società assicuratrice
        If Me.HOO_VP_SwDatiFornitoreSupportoCaricati_internal = False Then
            ' The previous-value supplier data has its own flag. Loading the current supplier
            ' fields does not mark these as loaded, and the reverse holds too.
            Me.HOO_VP_SwDatiFornitoreSupportoCaricati_internal = True
            ' The previous supplier SID is looked up under the current organization SID. The
            ' six previous supplier fields are filled together by this one call.
            CaricaDatiFornitore(Me.GB_SIDOrganizzazione_internal, Me.HOO_VP_SIDFornitoreSupporto_internal, Me.HOO_VP_DescrizioneFornitoreSupporto_internal, Me.HOO_VP_IndirizzoFornitoreSupporto_internal, Me.HOO_VP_TelefonoFornitoreSupporto_internal, Me.HOO_VP_eMailFornitoreSupporto_internal, Me.HOO_VP_SitoWebFornitoreSupporto_internal, Me.HOO_VP_NoteFornitoreSupporto_internal)
        End If

        ' This field is filled by whichever previous-value supplier getter is read first.
        Return Me.HOO_VP_DescrizioneFornitoreSupporto_internal
    End Get
End Property

''' <summary>
''' Accede alla Proprieta HOO_IndirizzoFornitoreSupporto) Aggiorna se necessario i dati del Fornitore/Società Assicuratrice e dell'Oggetto corrente.
''' </summary>
''' <remarks>Aggiorna anche i dati relativi alla Postazione e al Proprietario dell'Oggetto corrente</remarks>
Public ReadOnly Property HOO_IndirizzoFornitoreSupporto() As System.Data.SqlTypes.SqlString
    Get
        ' carica i dati relativi all'oggetto corrente
        Me.CaricaDatiOggettoHardware()

        ' carica i dati degli oggetti relativi alla poszione/persona
        Me.CaricaDatiPostazioneProprietarioOggettoHardware()

        ' se non è già stato fatto, carica i dati del fornitore/società assicuratrice
        If Me.HOO_SwDatiFornitoreSupportoCaricati_internal = False Then
            ' This is the same shared flag as the other current supplier getters. If another
            ' one already ran, this block is skipped.
            Me.HOO_SwDatiFornitoreSupportoCaricati_internal = True
            ' The call is identical to the one in HOO_DescrizioneFornitoreSupporto. Keep the
            ' two in step, since either may be the one that runs.
            Me.CaricaDatiFornitore(Me.GB_SIDOrganizzazione_internal, Me.HOO_SIDFornitoreSupporto_internal, Me.HOO_DescrizioneFornitoreSupporto_internal, Me.HOO_IndirizzoFornitoreSupporto_internal, Me.HOO_TelefonoFornitoreSupporto_internal, Me.HOO_eMailFornitoreSupporto_internal, Me.HOO_SitoWebFornitoreSupporto_internal, Me.HOO_NoteFornitoreSupporto_internal)
        End If

        Return Me.HOO_IndirizzoFornitoreSupporto_internal
    End Get
End Property

''' <summary>
''' Accede alla Proprieta HOO_VP_IndirizzoFornitoreSupporto) Aggiorna se necessario i dati del Fornitore/Società Assicuratrice e dell'Oggetto corrente.
''' </summary>
''' <remarks>Aggiorna anche i dati relativi alla Postazione e al Proprietario dell'Oggetto corrente</remarks>
Public ReadOnly Property HOO_VP_IndirizzoFornitoreSupporto() As System.Data.SqlTypes.SqlString
    Get
        ' carica i dati relativi all'oggetto corrente
        Me.CaricaDatiOggettoHardware_ValoriPrecedenti()

        ' carica i dati degli oggetti relativi alla poszione/persona
        Me.CaricaDatiPostazioneProprietarioOggettoHardware_ValoriPrecedenti()

        ' se non è già stato fatto, carica i dati del fornitore/società assicuratrice
        If Me.HOO_VP_SwDatiFornitoreSupportoCaricati_internal = False Then
            ' This is the same shared previous-value flag as the other HOO_VP supplier
            ' getters.
            Me.HOO_VP_SwDatiFornitoreSupportoCaricati_internal = True
            ' The call is identical to the one in HOO_VP_DescrizioneFornitoreSupporto. Keep
            ' the argument order in step across all five copies.
            CaricaDatiFornitore(Me.GB_SIDOrganizzazione_internal, Me.HOO_VP_SIDFornitoreSupporto_internal, Me.HOO_VP_DescrizioneFornitoreSupporto_internal, Me.HOO_VP_IndirizzoFornitoreSupporto_internal, Me.HOO_VP_TelefonoFornitoreSupporto_internal, Me.HOO_VP_eMailFornitoreSupporto_internal, Me.HOO_VP_SitoWebFornitoreSupporto_internal, Me.HOO_VP_NoteFornitoreSupporto_internal)
        End If

        Return Me.HOO_VP_IndirizzoFornitoreSupporto_internal
    End Get
End Property

''' <summary>
''' Accede alla Proprieta HOO_TelefonoFornitoreSupporto) Aggiorna se necessario i dati del Fornitore/Società Assicuratrice e dell'Oggetto corrente.
''' </summary>
''' <remarks>Aggiorna anche i dati relativi alla Postazione e al Proprietario dell'Oggetto corrente</remarks>
Public ReadOnly Property HOO_TelefonoFornitoreSupporto() As System.Data.SqlTypes.SqlString
    Get
        ' carica i dati relativi all'oggetto corrente
        Me.CaricaDatiOggettoHardware()

        ' carica i dati degli oggetti relativi alla poszione/persona
        Me.CaricaDatiPostazioneProprietarioOggettoHardware()

        ' se non è già stato fatto, carica i dati del fornitore/società assicuratrice
        If Me.HOO_SwDatiFornitoreSupportoCaricati_internal = False Then
            ' This is the shared current-supplier flag, so the load happens only on the first
            ' supplier read.
            Me.HOO_SwDatiFornitoreSupportoCaricati_internal = True
            ' This is the same six-field load as in the other current supplier getters.
            Me.CaricaDatiFornitore(Me.GB_SIDOrganizzazione_internal, Me.HOO_SIDFornitoreSupporto_internal, Me.HOO_DescrizioneFornitoreSupporto_internal, Me.HOO_IndirizzoFornitoreSupporto_internal, Me.HOO_TelefonoFornitoreSupporto_internal, Me.HOO_eMailFornitoreSupporto_internal, Me.HOO_SitoWebFornitoreSupporto_internal, Me.HOO_NoteFornitoreSupporto_internal)
        End If

        Return Me.HOO_TelefonoFornitoreSupporto_internal
    End Get
End Property

''' <summary>
''' Accede alla Proprieta HOO_VP_TelefonoFornitoreSupporto) Aggiorna se necessario i dati del Fornitore/Società Assicuratrice e dell'Oggetto corrente.
''' </summary>
''' <remarks>Aggiorna anche i dati relativi alla Postazione e al Proprietario dell'Oggetto corrente</remarks>
Public ReadOnly Property HOO_VP_TelefonoFornitoreSupporto() As System.Data.SqlTypes.SqlString
    Get
        ' carica i dati relativi all'oggetto corrente
        Me.CaricaDatiOggettoHardware_ValoriPrecedenti()

        ' carica i dati degli oggetti relativi alla poszione/persona
        Me.CaricaDatiPostazioneProprietarioOggettoHardware_ValoriPrecedenti()

        ' se non è già stato fatto, carica i dati del fornitore/società assicuratrice
        If Me.HOO_VP_SwDatiFornitoreSupportoCaricati_internal = False Then
            ' This is the shared previous-supplier flag, raised before the load.
            Me.HOO_VP_SwDatiFornitoreSupportoCaricati_internal = True
            ' This is the same six-field previous-value load as in the other HOO_VP supplier
            ' getters.
            CaricaDatiFornitore(Me.GB_SIDOrganizzazione_internal, Me.HOO_VP_SIDFornitoreSupporto_internal, Me.HOO_VP_DescrizioneFornitoreSupporto_internal, Me.HOO_VP_IndirizzoFornitoreSupporto_internal, Me.HOO_VP_TelefonoFornitoreSupporto_internal, Me.HOO_VP_eMailFornitoreSupporto_internal, Me.HOO_VP_SitoWebFornitoreSupporto_internal, Me.HOO_VP_NoteFornitoreSupporto_internal)
        End If

        Return Me.HOO_VP_TelefonoFornitoreSupporto_internal
    End Get
End Property

''' <summary>
''' Accede alla Proprieta HOO_eMailFornitoreSupporto) Aggiorna se necessario i dati del Fornitore/Società Assicuratrice e dell'Oggetto corrente.
''' </summary>
''' <remarks>Aggiorna anche i dati relativi alla Postazione e al Proprietario dell'Oggetto corrente</remarks>
Public ReadOnly Property HOO_eMailFornitoreSupporto() As System.Data.SqlTypes.SqlString
    Get
        ' carica i dati relativi all'oggetto corrente
        Me.CaricaDatiOggettoHardware()

        ' carica i dati degli oggetti relativi alla poszione/persona
        Me.CaricaDatiPostazioneProprietarioOggettoHardware()

        ' se non è già stato fatto, carica i dati del fornitore/società assicuratrice
        If Me.HOO_SwDatiFornitoreSupportoCaricati_internal = False Then
            ' If the load throws, the flag stays True and no later supplier read retries it.
            Me.HOO_SwDatiFornitoreSupportoCaricati_internal = True
            ' This is the same six-field load. Argument order must match the other copies.
            Me.CaricaDatiFornitore(Me.GB_SIDOrganizzazione_internal, Me.HOO_SIDFornitoreSupporto_internal, Me.HOO_DescrizioneFornitoreSupporto_internal, Me.HOO_IndirizzoFornitoreSupporto_internal, Me.HOO_TelefonoFornitoreSupporto_internal, Me.HOO_eMailFornitoreSupporto_internal, Me.HOO_SitoWebFornitoreSupporto_internal, Me.HOO_NoteFornitoreSupporto_internal)
        End If

        Return Me.HOO_eMailFornitoreSupporto_internal
    End Get
End Property

''' <summary>
''' Accede alla Proprieta HOO_VP_eMailFornitoreSupporto) Aggiorna se necessario i dati del Fornitore/Società Assicuratrice e dell'Oggetto corrente.
''' </summary>
''' <remarks>Aggiorna anche i dati relativi alla Postazione e al Proprietario dell'Oggetto corrente</remarks>
Public ReadOnly Property HOO_VP_eMailFornitoreSupporto() As System.Data.SqlTypes.SqlString
    Get
        ' carica i dati relativi all'oggetto corrente
        Me.CaricaDatiOggettoHardware_ValoriPrecedenti()

        ' carica i dati degli oggetti relativi alla poszione/persona
        Me.CaricaDatiPostazioneProprietarioOggettoHardware_ValoriPrecedenti()

        ' se non è già stato fatto, carica i dati del fornitore/società assicuratrice
        If Me.HOO_VP_SwDatiFornitoreSupportoCaricati_internal = False Then
            ' This is the shared previous-supplier flag, so a failed load is not retried.
            Me.HOO_VP_SwDatiFornitoreSupportoCaricati_internal = True
            ' This is the same previous-value load. Argument order must match the other
            ' copies.
            CaricaDatiFornitore(Me.GB_SIDOrganizzazione_internal, Me.HOO_VP_SIDFornitoreSupporto_internal, Me.HOO_VP_DescrizioneFornitoreSupporto_internal, Me.HOO_VP_IndirizzoFornitoreSupporto_internal, Me.HOO_VP_TelefonoFornitoreSupporto_internal, Me.HOO_VP_eMailFornitoreSupporto_internal, Me.HOO_VP_SitoWebFornitoreSupporto_internal, Me.HOO_VP_NoteFornitoreSupporto_internal)
        End If

        Return Me.HOO_VP_eMailFornitoreSupporto_internal
    End Get
End Property

''' <summary>
''' Accede alla Proprieta HOO_SitoWebFornitoreSupporto) Aggiorna se necessario i dati del Fornitore/Società Assicuratrice e dell'Oggetto corrente.
''' </summary>
''' <remarks>Aggiorna anche i dati relativi alla Postazione e al Proprietario dell'Oggetto corrente</remarks>
Public ReadOnly Property HOO_SitoWebFornitoreSupporto() As System.Data.SqlTypes.SqlString
    Get
        ' carica i dati relativi all'oggetto corrente
        Me.CaricaDatiOggettoHardware()

        ' carica i dati degli oggetti relativi alla poszione/persona
        Me.CaricaDatiPostazioneProprietarioOggettoHardware()

        ' se non è già stato fatto, carica i dati del fornitore/società assicuratrice
        If Me.HOO_SwDatiFornitoreSupportoCaricati_internal = False Then
            ' This is the shared current-supplier flag.
            Me.HOO_SwDatiFornitoreSupportoCaricati_internal = True
            ' This is the same six-field load as in the other current supplier getters.
            Me.CaricaDatiFornitore(Me.GB_SIDOrganizzazione_internal, Me.HOO_SIDFornitoreSupporto_internal, Me.HOO_DescrizioneFornitoreSupporto_internal, Me.HOO_IndirizzoFornitoreSupporto_internal, Me.HOO_TelefonoFornitoreSupporto_internal, Me.HOO_eMailFornitoreSupporto_internal, Me.HOO_SitoWebFornitoreSupporto_internal, Me.HOO_NoteFornitoreSupporto_internal)
        End If

        Return Me.HOO_SitoWebFornitoreSupporto_internal
    End Get
End Property

''' <summary>
''' Accede alla Proprieta HOO_VP_SitoWebFornitoreSupporto) Aggiorna se necessario i dati del Fornitore/Società Assicuratrice e dell'Oggetto corrente.
''' </summary>
''' <remarks>Aggiorna anche i dati relativi alla Postazione e al Proprietario dell'Oggetto corrente</remarks>
Public ReadOnly Property HOO_VP_SitoWebFornitoreSupporto() As System.Data.SqlTypes.SqlString
    Get
        ' carica i dati relativi all'oggetto corrente
        Me.CaricaDatiOggettoHardware_ValoriPrecedenti()

        ' carica i dati degli oggetti relativi alla poszione/persona
        Me.CaricaDatiPostazioneProprietarioOggettoHardware_ValoriPrecedenti()

        ' se non è già stato fatto, carica i dati del fornitore/società assicuratrice
        If Me.HOO_VP_SwDatiFornitoreSupportoCaricati_internal = False Then
            ' This is the shared previous-supplier flag.
            Me.HOO_VP_SwDatiFornitoreSupportoCaricati_internal = True
            ' This is the same six-field previous-value load as in the other HOO_VP supplier
            ' getters.
            CaricaDatiFornitore(Me.GB_SIDOrganizzazione_internal, Me.HOO_VP_SIDFornitoreSupporto_internal, Me.HOO_VP_DescrizioneFornitoreSupporto_internal, Me.HOO_VP_IndirizzoFornitoreSupporto_internal, Me.HOO_VP_TelefonoFornitoreSupporto_internal, Me.HOO_VP_eMailFornitoreSupporto_internal, Me.HOO_VP_SitoWebFornitoreSupporto_internal, Me.HOO_VP_NoteFornitoreSupporto_internal)
        End If

        Return Me.HOO_VP_SitoWebFornitoreSupporto_internal
    End Get
End Property

#End Region

#End Region

End Class
