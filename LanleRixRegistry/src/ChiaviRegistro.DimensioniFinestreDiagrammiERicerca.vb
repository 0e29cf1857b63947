' Exposes the remembered width and height of a series of application windows as Integer
' properties. Each getter reads through ModuloChiaviRegistro.LeggiValoreDWORD and each setter
' writes through ModuloChiaviRegistro.ScriviValoreDWORD. Both calls address the value by the key
' type CURRENT_USER, a parent key shared by every window, a subkey specific to each window, and a
' value name that is the same width or height name for all windows. Reads also pass a per-window
' default plus a minimum and a maximum, while writes pass the same bounds with the new value. The
' class keeps no fields of its own here, so each access goes straight to the helper module and no
' call order is required.
Imports Microsoft.Win32
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni.FunzioniRentador

Partial Public Class ChiaviRegistro

#Region " FinestraDiagrammaChiamateDipendenti "
    ''' <summary>
    ''' Remembered width of the dependent-calls diagram window. The getter and setter name the same
    ''' parent key, subkey and width value name, which is what makes a size written here the one
    ''' read back later.
    ''' </summary>
    Public Property FinestraDiagrammaChiamateDipendenti_Width() As Integer
        Get
            ' The helper takes its arguments by position: key type, parent key, window subkey,
            ' value name, default, minimum, maximum. Only the read supplies a default, so keep
            ' this order exactly when editing or copying.
            Return ModuloChiaviRegistro.LeggiValoreDWORD( _
                TipoChiave.CURRENT_USER, _
                Me.REGISTRY_KEY_CU_DIMENSIONEFINESTRE, _
                Me.REGISTRY_KEY_CU_DIMENSIONEFINESTRE_FINESTRA_DIAGRAMMA_CHIAMATE_DIPENDENTI, _
                Me.REGISTRY_VALUE_FORM_WIDTH, _
                Me.REGISTRY_DEFAULT_VALUE_FINESTRA_DIAGRAMMA_CHIAMATE_DIPENDENTI_WIDTH, _
                Me.REGISTRY_MIN_VALUE_FINESTRA_DIAGRAMMA_CHIAMATE_DIPENDENTI_WIDTH, _
                Me.REGISTRY_MAX_VALUE_FINESTRA_DIAGRAMMA_CHIAMATE_DIPENDENTI_WIDTH)
        End Get
        Set(ByVal value As Integer)
            ' The write takes the two bounds first and the new value last, with no default. The
            ' caller's value is handed on unchanged, since this property does no checking of its
            ' own.
            ModuloChiaviRegistro.ScriviValoreDWORD( _
                TipoChiave.CURRENT_USER, _
                Me.REGISTRY_KEY_CU_DIMENSIONEFINESTRE, _
                Me.REGISTRY_KEY_CU_DIMENSIONEFINESTRE_FINESTRA_DIAGRAMMA_CHIAMATE_DIPENDENTI, _
                Me.REGISTRY_VALUE_FORM_WIDTH, _
                Me.REGISTRY_MIN_VALUE_FINESTRA_DIAGRAMMA_CHIAMATE_DIPENDENTI_WIDTH, _
                Me.REGISTRY_MAX_VALUE_FINESTRA_DIAGRAMMA_CHIAMATE_DIPENDENTI_WIDTH, _
                value)
        End Set
    End Property
    ''' <summary>
    ''' Height of the same window. It shares the subkey with the width above and differs only in the
    ''' value name, so the two dimensions are separate stored values that are read and written
    ''' independently.
    ''' </summary>
    Public Property FinestraDiagrammaChiamateDipendenti_Height() As Integer
        Get
            ' Each dimension carries its own default, minimum and maximum constants. Keep the
            ' HEIGHT constants paired with the height value name, because only their names tie
            ' them together.
            Return ModuloChiaviRegistro.LeggiValoreDWORD( _
                TipoChiave.CURRENT_USER, _
                Me.REGISTRY_KEY_CU_DIMENSIONEFINESTRE, _
                Me.REGISTRY_KEY_CU_DIMENSIONEFINESTRE_FINESTRA_DIAGRAMMA_CHIAMATE_DIPENDENTI, _
                Me.REGISTRY_VALUE_FORM_HEIGHT, _
                Me.REGISTRY_DEFAULT_VALUE_FINESTRA_DIAGRAMMA_CHIAMATE_DIPENDENTI_HEIGHT, _
                Me.REGISTRY_MIN_VALUE_FINESTRA_DIAGRAMMA_CHIAMATE_DIPENDENTI_HEIGHT, _
                Me.REGISTRY_MAX_VALUE_FINESTRA_DIAGRAMMA_CHIAMATE_DIPENDENTI_HEIGHT)
        End Get
        Set(ByVal value As Integer)
            ' This call names only the height value. Saving a window's full size therefore takes
            ' one assignment to each of the two properties.
            ModuloChiaviRegistro.ScriviValoreDWORD( _
                TipoChiave.CURRENT_USER, _
                Me.REGISTRY_KEY_CU_DIMENSIONEFINESTRE, _
                Me.REGISTRY_KEY_CU_DIMENSIONEFINESTRE_FINESTRA_DIAGRAMMA_CHIAMATE_DIPENDENTI, _
                Me.REGISTRY_VALUE_FORM_HEIGHT, _
                Me.REGISTRY_MIN_VALUE_FINESTRA_DIAGRAMMA_CHIAMATE_DIPENDENTI_HEIGHT, _
                Me.REGISTRY_MAX_VALUE_FINESTRA_DIAGRAMMA_CHIAMATE_DIPENDENTI_HEIGHT, _
                value)
        End Set
    End Property
#End Region

#Region " FinestraDiagrammaPianoOperativo "
    ''' <summary>
    ''' Width of the operating-plan diagram window. Its storage is told apart from every other
    ''' window's only by the subkey constant under the common parent key.
    ''' </summary>
    Public Property FinestraDiagrammaPianoOperativo_Width() As Integer
        Get
            ' No backing field exists, so every read of this property calls the helper again
            ' instead of returning an earlier result.
            Return ModuloChiaviRegistro.LeggiValoreDWORD( _
                TipoChiave.CURRENT_USER, _
                Me.REGISTRY_KEY_CU_DIMENSIONEFINESTRE, _
                Me.REGISTRY_KEY_CU_DIMENSIONEFINESTRE_FINESTRA_DIAGRAMMA_PIANO_OPERATIVO, _
                Me.REGISTRY_VALUE_FORM_WIDTH, _
                Me.REGISTRY_DEFAULT_VALUE_FINESTRA_DIAGRAMMA_PIANO_OPERATIVO_WIDTH, _
                Me.REGISTRY_MIN_VALUE_FINESTRA_DIAGRAMMA_PIANO_OPERATIVO_WIDTH, _
                Me.REGISTRY_MAX_VALUE_FINESTRA_DIAGRAMMA_PIANO_OPERATIVO_WIDTH)
        End Get
        Set(ByVal value As Integer)
            ' Passes the same minimum and maximum constants as the getter, so reading and writing
            ' share one range definition for this dimension.
            ModuloChiaviRegistro.ScriviValoreDWORD( _
                TipoChiave.CURRENT_USER, _
                Me.REGISTRY_KEY_CU_DIMENSIONEFINESTRE, _
                Me.REGISTRY_KEY_CU_DIMENSIONEFINESTRE_FINESTRA_DIAGRAMMA_PIANO_OPERATIVO, _
                Me.REGISTRY_VALUE_FORM_WIDTH, _
                Me.REGISTRY_MIN_VALUE_FINESTRA_DIAGRAMMA_PIANO_OPERATIVO_WIDTH, _
                Me.REGISTRY_MAX_VALUE_FINESTRA_DIAGRAMMA_PIANO_OPERATIVO_WIDTH, _
                value)
        End Set
    End Property
    ''' <summary>
    ''' Height of the operating-plan diagram window, stored beside its width under the same subkey.
    ''' </summary>
    Public Property FinestraDiagrammaPianoOperativo_Height() As Integer
        Get
            ' The height default is referenced only on this read path. The setter below never uses
            ' it, so changing the default affects only what a read is given to fall back on.
            Return ModuloChiaviRegistro.LeggiValoreDWORD( _
                TipoChiave.CURRENT_USER, _
                Me.REGISTRY_KEY_CU_DIMENSIONEFINESTRE, _
                Me.REGISTRY_KEY_CU_DIMENSIONEFINESTRE_FINESTRA_DIAGRAMMA_PIANO_OPERATIVO, _
                Me.REGISTRY_VALUE_FORM_HEIGHT, _
                Me.REGISTRY_DEFAULT_VALUE_FINESTRA_DIAGRAMMA_PIANO_OPERATIVO_HEIGHT, _
                Me.REGISTRY_MIN_VALUE_FINESTRA_DIAGRAMMA_PIANO_OPERATIVO_HEIGHT, _
                Me.REGISTRY_MAX_VALUE_FINESTRA_DIAGRAMMA_PIANO_OPERATIVO_HEIGHT)
        End Get
        Set(ByVal value As Integer)
            ' The property type is Integer, which has the same 32-bit size as a registry DWORD.
            ModuloChiaviRegistro.ScriviValoreDWORD( _
                TipoChiave.CURRENT_USER, _
                Me.REGISTRY_KEY_CU_DIMENSIONEFINESTRE, _
                Me.REGISTRY_KEY_CU_DIMENSIONEFINESTRE_FINESTRA_DIAGRAMMA_PIANO_OPERATIVO, _
                Me.REGISTRY_VALUE_FORM_HEIGHT, _
                Me.REGISTRY_MIN_VALUE_FINESTRA_DIAGRAMMA_PIANO_OPERATIVO_HEIGHT, _
                Me.REGISTRY_MAX_VALUE_FINESTRA_DIAGRAMMA_PIANO_OPERATIVO_HEIGHT, _
                value)
        End Set
    End Property
#End Region

#Region " FinestraDirittiDatabase "
    ''' <summary>
    ''' Width of the database-rights window. To add a window, copy a region like this and replace
    ''' every window-specific constant: the subkey, plus the default, minimum and maximum for each
    ''' dimension. A constant left over from the copied region makes the new window share another
    ''' window's storage or range.
    ''' </summary>
    Public Property FinestraDirittiDatabase_Width() As Integer
        Get
            ' The getter returns the helper's result directly without adjusting it. Any use of the
            ' default and the bounds is left to LeggiValoreDWORD.
            Return ModuloChiaviRegistro.LeggiValoreDWORD( _
                TipoChiave.CURRENT_USER, _
                Me.REGISTRY_KEY_CU_DIMENSIONEFINESTRE, _
                Me.REGISTRY_KEY_CU_DIMENSIONEFINESTRE_FINESTRA_DIRITTI_DATABASE, _
                Me.REGISTRY_VALUE_FORM_WIDTH, _
                Me.REGISTRY_DEFAULT_VALUE_FINESTRA_DIRITTI_DATABASE_WIDTH, _
                Me.REGISTRY_MIN_VALUE_FINESTRA_DIRITTI_DATABASE_WIDTH, _
                Me.REGISTRY_MAX_VALUE_FINESTRA_DIRITTI_DATABASE_WIDTH)
        End Get
        Set(ByVal value As Integer)
            ' There is no exception handling in this setter, so anything the helper throws reaches
            ' the code that assigned the property.
            ModuloChiaviRegistro.ScriviValoreDWORD( _
                TipoChiave.CURRENT_USER, _
                Me.REGISTRY_KEY_CU_DIMENSIONEFINESTRE, _
                Me.REGISTRY_KEY_CU_DIMENSIONEFINESTRE_FINESTRA_DIRITTI_DATABASE, _
                Me.REGISTRY_VALUE_FORM_WIDTH, _
                Me.REGISTRY_MIN_VALUE_FINESTRA_DIRITTI_DATABASE_WIDTH, _
                Me.REGISTRY_MAX_VALUE_FINESTRA_DIRITTI_DATABASE_WIDTH, _
                value)
        End Set
    End Property
    ''' <summary>
    ''' Height of the database-rights window, under the same subkey as its width.
    ''' </summary>
    Public Property FinestraDirittiDatabase_Height() As Integer
        Get
            ' REGISTRY_VALUE_FORM_HEIGHT is the same value name for every window. Renaming that
            ' constant moves where all windows' heights are read and written at once, not just
            ' this one.
            Return ModuloChiaviRegistro.LeggiValoreDWORD( _
                TipoChiave.CURRENT_USER, _
                Me.REGISTRY_KEY_CU_DIMENSIONEFINESTRE, _
                Me.REGISTRY_KEY_CU_DIMENSIONEFINESTRE_FINESTRA_DIRITTI_DATABASE, _
                Me.REGISTRY_VALUE_FORM_HEIGHT, _
                Me.REGISTRY_DEFAULT_VALUE_FINESTRA_DIRITTI_DATABASE_HEIGHT, _
                Me.REGISTRY_MIN_VALUE_FINESTRA_DIRITTI_DATABASE_HEIGHT, _
                Me.REGISTRY_MAX_VALUE_FINESTRA_DIRITTI_DATABASE_HEIGHT)
        End Get
        Set(ByVal value As Integer)
            ModuloChiaviRegistro.ScriviValoreDWORD( _
                TipoChiave.CURRENT_USER, _
                Me.REGISTRY_KEY_CU_DIMENSIONEFINESTRE, _
                Me.REGISTRY_KEY_CU_DIMENSIONEFINESTRE_FINESTRA_DIRITTI_DATABASE, _
                Me.REGISTRY_VALUE_FORM_HEIGHT, _
                Me.REGISTRY_MIN_VALUE_FINESTRA_DIRITTI_DATABASE_HEIGHT, _
                Me.REGISTRY_MAX_VALUE_FINESTRA_DIRITTI_DATABASE_HEIGHT, _
                value)
        End Set
    End Property
#End Region

#Region " FinestraGestioneColonne "
    ''' <summary>
    ''' Width of the column-management window. It follows the shared read and write layout with its
    ''' own subkey and limits.
    ''' </summary>
    Public Property FinestraGestioneColonne_Width() As Integer
        Get
            ' Every property here reads under REGISTRY_KEY_CU_DIMENSIONEFINESTRE. If that constant
            ' changes, the getters read from the new location and no longer see sizes written
            ' under the old one.
            Return ModuloChiaviRegistro.LeggiValoreDWORD( _
                TipoChiave.CURRENT_USER, _
                Me.REGISTRY_KEY_CU_DIMENSIONEFINESTRE, _
                Me.REGISTRY_KEY_CU_DIMENSIONEFINESTRE_FINESTRA_GESTIONE_COLONNE, _
                Me.REGISTRY_VALUE_FORM_WIDTH, _
                Me.REGISTRY_DEFAULT_VALUE_FINESTRA_GESTIONE_COLONNE_WIDTH, _
                Me.REGISTRY_MIN_VALUE_FINESTRA_GESTIONE_COLONNE_WIDTH, _
                Me.REGISTRY_MAX_VALUE_FINESTRA_GESTIONE_COLONNE_WIDTH)
        End Get
        Set(ByVal value As Integer)
            ' The key type must match the getter's CURRENT_USER. If only one side changed, the
            ' setter would write to one place while the getter kept reading from another.
            ModuloChiaviRegistro.ScriviValoreDWORD( _
                TipoChiave.CURRENT_USER, _
                Me.REGISTRY_KEY_CU_DIMENSIONEFINESTRE, _
                Me.REGISTRY_KEY_CU_DIMENSIONEFINESTRE_FINESTRA_GESTIONE_COLONNE, _
                Me.REGISTRY_VALUE_FORM_WIDTH, _
                Me.REGISTRY_MIN_VALUE_FINESTRA_GESTIONE_COLONNE_WIDTH, _
                Me.REGISTRY_MAX_VALUE_FINESTRA_GESTIONE_COLONNE_WIDTH, _
                value)
        End Set
    End Property
    ''' <summary>
    ''' Height of the column-management window. It is stored as a separate value, so a width change
    ''' does not alter it.
    ''' </summary>
    Public Property FinestraGestioneColonne_Height() As Integer
        Get
            ' The key path, default and bounds are all read from members through Me, so these
            ' properties need a ChiaviRegistro instance even though they keep no per-object data
            ' here.
            Return ModuloChiaviRegistro.LeggiValoreDWORD( _
                TipoChiave.CURRENT_USER, _
                Me.REGISTRY_KEY_CU_DIMENSIONEFINESTRE, _
                Me.REGISTRY_KEY_CU_DIMENSIONEFINESTRE_FINESTRA_GESTIONE_COLONNE, _
                Me.REGISTRY_VALUE_FORM_HEIGHT, _
                Me.REGISTRY_DEFAULT_VALUE_FINESTRA_GESTIONE_COLONNE_HEIGHT, _
                Me.REGISTRY_MIN_VALUE_FINESTRA_GESTIONE_COLONNE_HEIGHT, _
                Me.REGISTRY_MAX_VALUE_FINESTRA_GESTIONE_COLONNE_HEIGHT)
        End Get
        Set(ByVal value As Integer)
            ModuloChiaviRegistro.ScriviValoreDWORD( _
                TipoChiave.CURRENT_USER, _
                Me.REGISTRY_KEY_CU_DIMENSIONEFINESTRE, _
                Me.REGISTRY_KEY_CU_DIMENSIONEFINESTRE_FINESTRA_GESTIONE_COLONNE, _
                Me.REGISTRY_VALUE_FORM_HEIGHT, _
                Me.REGISTRY_MIN_VALUE_FINESTRA_GESTIONE_COLONNE_HEIGHT, _
                Me.REGISTRY_MAX_VALUE_FINESTRA_GESTIONE_COLONNE_HEIGHT, _
                value)
        End Set
    End Property
#End Region

#Region " FinestraListaTemplateMessaggi "
    ''' <summary>
    ''' Width of the message-template list window, kept under its own subkey beside the other
    ''' windows' sizes.
    ''' </summary>
    Public Property FinestraListaTemplateMessaggi_Width() As Integer
        Get
            ' The default passed here is what distinguishes this window's first-time read from the
            ' others. The minimum and maximum are this window's own width limits.
            Return ModuloChiaviRegistro.LeggiValoreDWORD( _
                TipoChiave.CURRENT_USER, _
                Me.REGISTRY_KEY_CU_DIMENSIONEFINESTRE, _
                Me.REGISTRY_KEY_CU_DIMENSIONEFINESTRE_FINESTRA_LISTA_TEMPLATE_MESSAGGI, _
                Me.REGISTRY_VALUE_FORM_WIDTH, _
                Me.REGISTRY_DEFAULT_VALUE_FINESTRA_LISTA_TEMPLATE_MESSAGGI_WIDTH, _
                Me.REGISTRY_MIN_VALUE_FINESTRA_LISTA_TEMPLATE_MESSAGGI_WIDTH, _
                Me.REGISTRY_MAX_VALUE_FINESTRA_LISTA_TEMPLATE_MESSAGGI_WIDTH)
        End Get
        Set(ByVal value As Integer)
            ' The setter passes the width bounds but not the default. The helper receives the
            ' allowed range on every write as well as on every read.
            ModuloChiaviRegistro.ScriviValoreDWORD( _
                TipoChiave.CURRENT_USER, _
                Me.REGISTRY_KEY_CU_DIMENSIONEFINESTRE, _
                Me.REGISTRY_KEY_CU_DIMENSIONEFINESTRE_FINESTRA_LISTA_TEMPLATE_MESSAGGI, _
                Me.REGISTRY_VALUE_FORM_WIDTH, _
                Me.REGISTRY_MIN_VALUE_FINESTRA_LISTA_TEMPLATE_MESSAGGI_WIDTH, _
                Me.REGISTRY_MAX_VALUE_FINESTRA_LISTA_TEMPLATE_MESSAGGI_WIDTH, _
                value)
        End Set
    End Property
    ''' <summary>
    ''' Height of the message-template list window. It is read and written separately from the
    ''' width, so a caller restoring the window makes two helper calls.
    ''' </summary>
    Public Property FinestraListaTemplateMessaggi_Height() As Integer
        Get
            ' Each get is a fresh helper call. Reading width and then height returns whatever each
            ' value held at the moment it was read.
            Return ModuloChiaviRegistro.LeggiValoreDWORD( _
                TipoChiave.CURRENT_USER, _
                Me.REGISTRY_KEY_CU_DIMENSIONEFINESTRE, _
                Me.REGISTRY_KEY_CU_DIMENSIONEFINESTRE_FINESTRA_LISTA_TEMPLATE_MESSAGGI, _
                Me.REGISTRY_VALUE_FORM_HEIGHT, _
                Me.REGISTRY_DEFAULT_VALUE_FINESTRA_LISTA_TEMPLATE_MESSAGGI_HEIGHT, _
                Me.REGISTRY_MIN_VALUE_FINESTRA_LISTA_TEMPLATE_MESSAGGI_HEIGHT, _
                Me.REGISTRY_MAX_VALUE_FINESTRA_LISTA_TEMPLATE_MESSAGGI_HEIGHT)
        End Get
        Set(ByVal value As Integer)
            ' Like every setter in this class, this one returns nothing and reports no outcome.
            ' Whether the value was stored can only be seen by reading the property back.
            ModuloChiaviRegistro.ScriviValoreDWORD( _
                TipoChiave.CURRENT_USER, _
                Me.REGISTRY_KEY_CU_DIMENSIONEFINESTRE, _
                Me.REGISTRY_KEY_CU_DIMENSIONEFINESTRE_FINESTRA_LISTA_TEMPLATE_MESSAGGI, _
                Me.REGISTRY_VALUE_FORM_HEIGHT, _
                Me.REGISTRY_MIN_VALUE_FINESTRA_LISTA_TEMPLATE_MESSAGGI_HEIGHT, _
                Me.REGISTRY_MAX_VALUE_FINESTRA_LISTA_TEMPLATE_MESSAGGI_HEIGHT, _
                value)
        End Set
    End Property
#End Region

#Region " FinestraLog "
    ''' <summary>
    ''' Width of the log window. The subkey constant is what keeps this window's size apart from the
    ''' diagram and list windows.
    ''' </summary>
    Public Property FinestraLog_Width() As Integer
        Get
            ' The constants go in the same positional order as in every other getter. The log
            ' window differs only in its subkey and its three limit values.
            Return ModuloChiaviRegistro.LeggiValoreDWORD( _
                TipoChiave.CURRENT_USER, _
                Me.REGISTRY_KEY_CU_DIMENSIONEFINESTRE, _
                Me.REGISTRY_KEY_CU_DIMENSIONEFINESTRE_FINESTRA_LOG, _
                Me.REGISTRY_VALUE_FORM_WIDTH, _
                Me.REGISTRY_DEFAULT_VALUE_FINESTRA_LOG_WIDTH, _
                Me.REGISTRY_MIN_VALUE_FINESTRA_LOG_WIDTH, _
                Me.REGISTRY_MAX_VALUE_FINESTRA_LOG_WIDTH)
        End Get
        Set(ByVal value As Integer)
            ' The value is passed ByVal, so the helper receives a copy of the caller's Integer.
            ModuloChiaviRegistro.ScriviValoreDWORD( _
                TipoChiave.CURRENT_USER, _
                Me.REGISTRY_KEY_CU_DIMENSIONEFINESTRE, _
                Me.REGISTRY_KEY_CU_DIMENSIONEFINESTRE_FINESTRA_LOG, _
                Me.REGISTRY_VALUE_FORM_WIDTH, _
                Me.REGISTRY_MIN_VALUE_FINESTRA_LOG_WIDTH, _
                Me.REGISTRY_MAX_VALUE_FINESTRA_LOG_WIDTH, _
                value)
        End Set
    End Property
    ''' <summary>
    ''' Height of the log window, paired with its width under the same subkey.
    ''' </summary>
    Public Property FinestraLog_Height() As Integer
        Get
            ' This read and the setter below use the same subkey and value name constants.
            ' Changing one side alone would split where the height is saved from where it is
            ' loaded.
            Return ModuloChiaviRegistro.LeggiValoreDWORD( _
                TipoChiave.CURRENT_USER, _
                Me.REGISTRY_KEY_CU_DIMENSIONEFINESTRE, _
                Me.REGISTRY_KEY_CU_DIMENSIONEFINESTRE_FINESTRA_LOG, _
                Me.REGISTRY_VALUE_FORM_HEIGHT, _
                Me.REGISTRY_DEFAULT_VALUE_FINESTRA_LOG_HEIGHT, _
                Me.REGISTRY_MIN_VALUE_FINESTRA_LOG_HEIGHT, _
                Me.REGISTRY_MAX_VALUE_FINESTRA_LOG_HEIGHT)
        End Get
        Set(ByVal value As Integer)
            ModuloChiaviRegistro.ScriviValoreDWORD( _
                TipoChiave.CURRENT_USER, _
                Me.REGISTRY_KEY_CU_DIMENSIONEFINESTRE, _
                Me.REGISTRY_KEY_CU_DIMENSIONEFINESTRE_FINESTRA_LOG, _
                Me.REGISTRY_VALUE_FORM_HEIGHT, _
                Me.REGISTRY_MIN_VALUE_FINESTRA_LOG_HEIGHT, _
                Me.REGISTRY_MAX_VALUE_FINESTRA_LOG_HEIGHT, _
                value)
        End Set
    End Property
#End Region

#Region " FinestraMembriRuoloDatabase "
    ''' <summary>
    ''' Width of the database-role members window. It has its own subkey, default and width limits.
    ''' </summary>
    Public Property FinestraMembriRuoloDatabase_Width() As Integer
        Get
            ' Everything specific to this window comes from the MEMBRI_RUOLO_DATABASE constants.
            ' The key type, parent key and value name are shared with all other windows.
            Return ModuloChiaviRegistro.LeggiValoreDWORD( _
                TipoChiave.CURRENT_USER, _
                Me.REGISTRY_KEY_CU_DIMENSIONEFINESTRE, _
                Me.REGISTRY_KEY_CU_DIMENSIONEFINESTRE_FINESTRA_MEMBRI_RUOLO_DATABASE, _
                Me.REGISTRY_VALUE_FORM_WIDTH, _
                Me.REGISTRY_DEFAULT_VALUE_FINESTRA_MEMBRI_RUOLO_DATABASE_WIDTH, _
                Me.REGISTRY_MIN_VALUE_FINESTRA_MEMBRI_RUOLO_DATABASE_WIDTH, _
                Me.REGISTRY_MAX_VALUE_FINESTRA_MEMBRI_RUOLO_DATABASE_WIDTH)
        End Get
        Set(ByVal value As Integer)
            ' Uses the same width minimum and maximum as the getter, so one pair of constants
            ' governs this dimension in both directions.
            ModuloChiaviRegistro.ScriviValoreDWORD( _
                TipoChiave.CURRENT_USER, _
                Me.REGISTRY_KEY_CU_DIMENSIONEFINESTRE, _
                Me.REGISTRY_KEY_CU_DIMENSIONEFINESTRE_FINESTRA_MEMBRI_RUOLO_DATABASE, _
                Me.REGISTRY_VALUE_FORM_WIDTH, _
                Me.REGISTRY_MIN_VALUE_FINESTRA_MEMBRI_RUOLO_DATABASE_WIDTH, _
                Me.REGISTRY_MAX_VALUE_FINESTRA_MEMBRI_RUOLO_DATABASE_WIDTH, _
                value)
        End Set
    End Property
    ''' <summary>
    ''' Height of the database-role members window. It is stored separately from its width under the
    ''' same subkey.
    ''' </summary>
    Public Property FinestraMembriRuoloDatabase_Height() As Integer
        Get
            ' The height default and bounds here are separate from the width ones above. Keep each
            ' set paired with its own value name.
            Return ModuloChiaviRegistro.LeggiValoreDWORD( _
                TipoChiave.CURRENT_USER, _
                Me.REGISTRY_KEY_CU_DIMENSIONEFINESTRE, _
                Me.REGISTRY_KEY_CU_DIMENSIONEFINESTRE_FINESTRA_MEMBRI_RUOLO_DATABASE, _
                Me.REGISTRY_VALUE_FORM_HEIGHT, _
                Me.REGISTRY_DEFAULT_VALUE_FINESTRA_MEMBRI_RUOLO_DATABASE_HEIGHT, _
                Me.REGISTRY_MIN_VALUE_FINESTRA_MEMBRI_RUOLO_DATABASE_HEIGHT, _
                Me.REGISTRY_MAX_VALUE_FINESTRA_MEMBRI_RUOLO_DATABASE_HEIGHT)
        End Get
        Set(ByVal value As Integer)
            ModuloChiaviRegistro.ScriviValoreDWORD( _
                TipoChiave.CURRENT_USER, _
                Me.REGISTRY_KEY_CU_DIMENSIONEFINESTRE, _
                Me.REGISTRY_KEY_CU_DIMENSIONEFINESTRE_FINESTRA_MEMBRI_RUOLO_DATABASE, _
                Me.REGISTRY_VALUE_FORM_HEIGHT, _
                Me.REGISTRY_MIN_VALUE_FINESTRA_MEMBRI_RUOLO_DATABASE_HEIGHT, _
                Me.REGISTRY_MAX_VALUE_FINESTRA_MEMBRI_RUOLO_DATABASE_HEIGHT, _
                value)
        End Set
    End Property
#End Region

#Region " FinestraRicercaNodoInStruttura "
    ''' <summary>
    ''' Width of the find-node-in-structure window. Like the others, it keeps no state in the class
    ''' and relies entirely on the helper module.
    ''' </summary>
    Public Property FinestraRicercaNodoInStruttura_Width() As Integer
        Get
            ' Adds nothing beyond the helper call. Any fallback when nothing has been stored yet
            ' depends on how LeggiValoreDWORD handles the default passed in fifth position.
            Return ModuloChiaviRegistro.LeggiValoreDWORD( _
                TipoChiave.CURRENT_USER, _
                Me.REGISTRY_KEY_CU_DIMENSIONEFINESTRE, _
                Me.REGISTRY_KEY_CU_DIMENSIONEFINESTRE_FINESTRA_RICERCA_NODO_IN_STRUTTURA, _
                Me.REGISTRY_VALUE_FORM_WIDTH, _
                Me.REGISTRY_DEFAULT_VALUE_FINESTRA_RICERCA_NODO_IN_STRUTTURA_WIDTH, _
                Me.REGISTRY_MIN_VALUE_FINESTRA_RICERCA_NODO_IN_STRUTTURA_WIDTH, _
                Me.REGISTRY_MAX_VALUE_FINESTRA_RICERCA_NODO_IN_STRUTTURA_WIDTH)
        End Get
        Set(ByVal value As Integer)
            ' The new value is the last argument, after the two bounds. Because these are
            ' positional, swapping value and maximum would store the limit instead of the caller's
            ' size.
            ModuloChiaviRegistro.ScriviValoreDWORD( _
                TipoChiave.CURRENT_USER, _
                Me.REGISTRY_KEY_CU_DIMENSIONEFINESTRE, _
                Me.REGISTRY_KEY_CU_DIMENSIONEFINESTRE_FINESTRA_RICERCA_NODO_IN_STRUTTURA, _
                Me.REGISTRY_VALUE_FORM_WIDTH, _
                Me.REGISTRY_MIN_VALUE_FINESTRA_RICERCA_NODO_IN_STRUTTURA_WIDTH, _
                Me.REGISTRY_MAX_VALUE_FINESTRA_RICERCA_NODO_IN_STRUTTURA_WIDTH, _
                value)
        End Set
    End Property
    ''' <summary>
    ''' Height of the find-node-in-structure window, under the same subkey as its width.
    ''' </summary>
    Public Property FinestraRicercaNodoInStruttura_Height() As Integer
        Get
            Return ModuloChiaviRegistro.LeggiValoreDWORD( _
                TipoChiave.CURRENT_USER, _
                Me.REGISTRY_KEY_CU_DIMENSIONEFINESTRE, _
                Me.REGISTRY_KEY_CU_DIMENSIONEFINESTRE_FINESTRA_RICERCA_NODO_IN_STRUTTURA, _
                Me.REGISTRY_VALUE_FORM_HEIGHT, _
                Me.REGISTRY_DEFAULT_VALUE_FINESTRA_RICERCA_NODO_IN_STRUTTURA_HEIGHT, _
                Me.REGISTRY_MIN_VALUE_FINESTRA_RICERCA_NODO_IN_STRUTTURA_HEIGHT, _
                Me.REGISTRY_MAX_VALUE_FINESTRA_RICERCA_NODO_IN_STRUTTURA_HEIGHT)
        End Get
        Set(ByVal value As Integer)
            ModuloChiaviRegistro.ScriviValoreDWORD( _
                TipoChiave.CURRENT_USER, _
                Me.REGISTRY_KEY_CU_DIMENSIONEFINESTRE, _
                Me.REGISTRY_KEY_CU_DIMENSIONEFINESTRE_FINESTRA_RICERCA_NODO_IN_STRUTTURA, _
                Me.REGISTRY_VALUE_FORM_HEIGHT, _
                Me.REGISTRY_MIN_VALUE_FINESTRA_RICERCA_NODO_IN_STRUTTURA_HEIGHT, _
                Me.REGISTRY_MAX_VALUE_FINESTRA_RICERCA_NODO_IN_STRUTTURA_HEIGHT, _
                value)
        End Set
    End Property
#End Region

#Region " FinestraSfogliaStruttura "
    ''' <summary>
    ''' Width of the structure-browsing window. This follows the pattern of the other regions, with
    ''' SFOGLIA_STRUTTURA constants throughout.
    ''' </summary>
    Public Property FinestraSfogliaStruttura_Width() As Integer
        Get
            ' The subkey and all three width limits must carry the same window name. In a copied
            ' region, mismatched names are the usual way one window ends up reading another's size
            ' or range.
            Return ModuloChiaviRegistro.LeggiValoreDWORD( _
                TipoChiave.CURRENT_USER, _
                Me.REGISTRY_KEY_CU_DIMENSIONEFINESTRE, _
                Me.REGISTRY_KEY_CU_DIMENSIONEFINESTRE_FINESTRA_SFOGLIA_STRUTTURA, _
                Me.REGISTRY_VALUE_FORM_WIDTH, _
                Me.REGISTRY_DEFAULT_VALUE_FINESTRA_SFOGLIA_STRUTTURA_WIDTH, _
                Me.REGISTRY_MIN_VALUE_FINESTRA_SFOGLIA_STRUTTURA_WIDTH, _
                Me.REGISTRY_MAX_VALUE_FINESTRA_SFOGLIA_STRUTTURA_WIDTH)
        End Get
        Set(ByVal value As Integer)
            ModuloChiaviRegistro.ScriviValoreDWORD( _
                TipoChiave.CURRENT_USER, _
                Me.REGISTRY_KEY_CU_DIMENSIONEFINESTRE, _
                Me.REGISTRY_KEY_CU_DIMENSIONEFINESTRE_FINESTRA_SFOGLIA_STRUTTURA, _
                Me.REGISTRY_VALUE_FORM_WIDTH, _
                Me.REGISTRY_MIN_VALUE_FINESTRA_SFOGLIA_STRUTTURA_WIDTH, _
                Me.REGISTRY_MAX_VALUE_FINESTRA_SFOGLIA_STRUTTURA_WIDTH, _
                value)
        End Set
    End Property
    ''' <summary>
    ''' Height of the structure-browsing window. It is a second, independent value under the same
    ''' subkey.
    ''' </summary>
    Public Property FinestraSfogliaStruttura_Height() As Integer
        Get
            Return ModuloChiaviRegistro.LeggiValoreDWORD( _
                TipoChiave.CURRENT_USER, _
                Me.REGISTRY_KEY_CU_DIMENSIONEFINESTRE, _
                Me.REGISTRY_KEY_CU_DIMENSIONEFINESTRE_FINESTRA_SFOGLIA_STRUTTURA, _
                Me.REGISTRY_VALUE_FORM_HEIGHT, _
                Me.REGISTRY_DEFAULT_VALUE_FINESTRA_SFOGLIA_STRUTTURA_HEIGHT, _
                Me.REGISTRY_MIN_VALUE_FINESTRA_SFOGLIA_STRUTTURA_HEIGHT, _
                Me.REGISTRY_MAX_VALUE_FINESTRA_SFOGLIA_STRUTTURA_HEIGHT)
        End Get
        Set(ByVal value As Integer)
            ' Writing the height does not touch the width value. Each dimension is persisted by
            ' its own call.
            ModuloChiaviRegistro.ScriviValoreDWORD( _
                TipoChiave.CURRENT_USER, _
                Me.REGISTRY_KEY_CU_DIMENSIONEFINESTRE, _
                Me.REGISTRY_KEY_CU_DIMENSIONEFINESTRE_FINESTRA_SFOGLIA_STRUTTURA, _
                Me.REGISTRY_VALUE_FORM_HEIGHT, _
                Me.REGISTRY_MIN_VALUE_FINESTRA_SFOGLIA_STRUTTURA_HEIGHT, _
                Me.REGISTRY_MAX_VALUE_FINESTRA_SFOGLIA_STRUTTURA_HEIGHT, _
                value)
        End Set
    End Property
#End Region

#Region " FinestraListaAccessori "
    ''' <summary>
    ''' Width of the accessories list window. It has its own subkey, default and width bounds.
    ''' </summary>
    Public Property FinestraListaAccessori_Width() As Integer
        Get
            Return ModuloChiaviRegistro.LeggiValoreDWORD( _
                TipoChiave.CURRENT_USER, _
                Me.REGISTRY_KEY_CU_DIMENSIONEFINESTRE, _
                Me.REGISTRY_KEY_CU_DIMENSIONEFINESTRE_FINESTRA_LISTA_ACCESSORI, _
                Me.REGISTRY_VALUE_FORM_WIDTH, _
                Me.REGISTRY_DEFAULT_VALUE_FINESTRA_LISTA_ACCESSORI_WIDTH, _
                Me.REGISTRY_MIN_VALUE_FINESTRA_LISTA_ACCESSORI_WIDTH, _
                Me.REGISTRY_MAX_VALUE_FINESTRA_LISTA_ACCESSORI_WIDTH)
        End Get
        Set(ByVal value As Integer)
            ' The minimum and maximum here must be the same constants the getter uses for the
            ' width. Otherwise values accepted on write could fall outside what the read is given
            ' as limits.
            ModuloChiaviRegistro.ScriviValoreDWORD( _
                TipoChiave.CURRENT_USER, _
                Me.REGISTRY_KEY_CU_DIMENSIONEFINESTRE, _
                Me.REGISTRY_KEY_CU_DIMENSIONEFINESTRE_FINESTRA_LISTA_ACCESSORI, _
                Me.REGISTRY_VALUE_FORM_WIDTH, _
                Me.REGISTRY_MIN_VALUE_FINESTRA_LISTA_ACCESSORI_WIDTH, _
                Me.REGISTRY_MAX_VALUE_FINESTRA_LISTA_ACCESSORI_WIDTH, _
                value)
        End Set
    End Property
    ''' <summary>
    ''' Height of the accessories list window, stored next to its width.
    ''' </summary>
    Public Property FinestraListaAccessori_Height() As Integer
        Get
            Return ModuloChiaviRegistro.LeggiValoreDWORD( _
                TipoChiave.CURRENT_USER, _
                Me.REGISTRY_KEY_CU_DIMENSIONEFINESTRE, _
                Me.REGISTRY_KEY_CU_DIMENSIONEFINESTRE_FINESTRA_LISTA_ACCESSORI, _
                Me.REGISTRY_VALUE_FORM_HEIGHT, _
                Me.REGISTRY_DEFAULT_VALUE_FINESTRA_LISTA_ACCESSORI_HEIGHT, _
                Me.REGISTRY_MIN_VALUE_FINESTRA_LISTA_ACCESSORI_HEIGHT, _
                Me.REGISTRY_MAX_VALUE_FINESTRA_LISTA_ACCESSORI_HEIGHT)
        End Get
        Set(ByVal value As Integer)
            ModuloChiaviRegistro.ScriviValoreDWORD( _
                TipoChiave.CURRENT_USER, _
                Me.REGISTRY_KEY_CU_DIMENSIONEFINESTRE, _
                Me.REGISTRY_KEY_CU_DIMENSIONEFINESTRE_FINESTRA_LISTA_ACCESSORI, _
                Me.REGISTRY_VALUE_FORM_HEIGHT, _
                Me.REGISTRY_MIN_VALUE_FINESTRA_LISTA_ACCESSORI_HEIGHT, _
                Me.REGISTRY_MAX_VALUE_FINESTRA_LISTA_ACCESSORI_HEIGHT, _
                value)
        End Set
    End Property
#End Region

#Region " FinestraTemplateMessaggioMail "
    ''' <summary>
    ''' Width of the mail-message template window. Its constants follow the TEMPLATE_MESSAGGIO_MAIL
    ''' naming, which is distinct from the plain MESSAGGIO_MAIL window further down.
    ''' </summary>
    Public Property FinestraTemplateMessaggioMail_Width() As Integer
        Get
            ' The TEMPLATE_MESSAGGIO_MAIL subkey keeps this window's size apart from the
            ' mail-message window below, despite their similar names.
            Return ModuloChiaviRegistro.LeggiValoreDWORD( _
                TipoChiave.CURRENT_USER, _
                Me.REGISTRY_KEY_CU_DIMENSIONEFINESTRE, _
                Me.REGISTRY_KEY_CU_DIMENSIONEFINESTRE_FINESTRA_TEMPLATE_MESSAGGIO_MAIL, _
                Me.REGISTRY_VALUE_FORM_WIDTH, _
                Me.REGISTRY_DEFAULT_VALUE_FINESTRA_TEMPLATE_MESSAGGIO_MAIL_WIDTH, _
                Me.REGISTRY_MIN_VALUE_FINESTRA_TEMPLATE_MESSAGGIO_MAIL_WIDTH, _
                Me.REGISTRY_MAX_VALUE_FINESTRA_TEMPLATE_MESSAGGIO_MAIL_WIDTH)
        End Get
        Set(ByVal value As Integer)
            ModuloChiaviRegistro.ScriviValoreDWORD( _
                TipoChiave.CURRENT_USER, _
                Me.REGISTRY_KEY_CU_DIMENSIONEFINESTRE, _
                Me.REGISTRY_KEY_CU_DIMENSIONEFINESTRE_FINESTRA_TEMPLATE_MESSAGGIO_MAIL, _
                Me.REGISTRY_VALUE_FORM_WIDTH, _
                Me.REGISTRY_MIN_VALUE_FINESTRA_TEMPLATE_MESSAGGIO_MAIL_WIDTH, _
                Me.REGISTRY_MAX_VALUE_FINESTRA_TEMPLATE_MESSAGGIO_MAIL_WIDTH, _
                value)
        End Set
    End Property
    ''' <summary>
    ''' Height of the mail-message template window, under the same subkey as its width.
    ''' </summary>
    Public Property FinestraTemplateMessaggioMail_Height() As Integer
        Get
            Return ModuloChiaviRegistro.LeggiValoreDWORD( _
                TipoChiave.CURRENT_USER, _
                Me.REGISTRY_KEY_CU_DIMENSIONEFINESTRE, _
                Me.REGISTRY_KEY_CU_DIMENSIONEFINESTRE_FINESTRA_TEMPLATE_MESSAGGIO_MAIL, _
                Me.REGISTRY_VALUE_FORM_HEIGHT, _
                Me.REGISTRY_DEFAULT_VALUE_FINESTRA_TEMPLATE_MESSAGGIO_MAIL_HEIGHT, _
                Me.REGISTRY_MIN_VALUE_FINESTRA_TEMPLATE_MESSAGGIO_MAIL_HEIGHT, _
                Me.REGISTRY_MAX_VALUE_FINESTRA_TEMPLATE_MESSAGGIO_MAIL_HEIGHT)
        End Get
        Set(ByVal value As Integer)
            ' The same height bounds as the getter above are passed here, so one range definition
            ' covers both directions.
            ModuloChiaviRegistro.ScriviValoreDWORD( _
                TipoChiave.CURRENT_USER, _
                Me.REGISTRY_KEY_CU_DIMENSIONEFINESTRE, _
                Me.REGISTRY_KEY_CU_DIMENSIONEFINESTRE_FINESTRA_TEMPLATE_MESSAGGIO_MAIL, _
                Me.REGISTRY_VALUE_FORM_HEIGHT, _
                Me.REGISTRY_MIN_VALUE_FINESTRA_TEMPLATE_MESSAGGIO_MAIL_HEIGHT, _
                Me.REGISTRY_MAX_VALUE_FINESTRA_TEMPLATE_MESSAGGIO_MAIL_HEIGHT, _
                value)
        End Set
    End Property
#End Region

#Region " FinestraMessaggioMail "
    ''' <summary>
    ''' Width of the mail-message window. This region declares only a width property, so its height
    ''' is not read or written through this class here.
    ''' </summary>
    Public Property FinestraMessaggioMail_Width() As Integer
        Get
            ' The read uses the MESSAGGIO_MAIL subkey together with this window's own width
            ' default and limits.
            Return ModuloChiaviRegistro.LeggiValoreDWORD( _
                TipoChiave.CURRENT_USER, _
                Me.REGISTRY_KEY_CU_DIMENSIONEFINESTRE, _
                Me.REGISTRY_KEY_CU_DIMENSIONEFINESTRE_FINESTRA_MESSAGGIO_MAIL, _
                Me.REGISTRY_VALUE_FORM_WIDTH, _
                Me.REGISTRY_DEFAULT_VALUE_FINESTRA_MESSAGGIO_MAIL_WIDTH, _
                Me.REGISTRY_MIN_VALUE_FINESTRA_MESSAGGIO_MAIL_WIDTH, _
                Me.REGISTRY_MAX_VALUE_FINESTRA_MESSAGGIO_MAIL_WIDTH)
        End Get
        Set(ByVal value As Integer)
            ' The write targets the same subkey and width value name as the getter above, so a
            ' width saved here is the one that getter returns.
            ModuloChiaviRegistro.ScriviValoreDWORD( _
                TipoChiave.CURRENT_USER, _
                Me.REGISTRY_KEY_CU_DIMENSIONEFINESTRE, _
                Me.REGISTRY_KEY_CU_DIMENSIONEFINESTRE_FINESTRA_MESSAGGIO_MAIL, _
                Me.REGISTRY_VALUE_FORM_WIDTH, _
                Me.REGISTRY_MIN_VALUE_FINESTRA_MESSAGGIO_MAIL_WIDTH, _
                Me.REGISTRY_MAX_VALUE_FINESTRA_MESSAGGIO_MAIL_WIDTH, _
                value)
        End Set
    End Property
#End Region

End Class
