''' <summary>
''' Declares the shared codes that the print-form elements store and compare: rotation steps, text
''' alignment, assistance contract kind, the virtual kind of an element, which family of modules an
''' element targets, the result of a compatibility check, and the kind of module being printed. The
''' textbox element classes copy TipoElementoVirtuale and TipoElementoPerModulo values into
''' inherited fields, test TipoModulo values, and report a
''' TipoCompatibilitàElementoConModuloDiStampa from CompatibilitàConModulo.
''' </summary>
Public Enum GradiDiRotazione
    ''' <summary>
    ''' Values count quarter turns, not degrees, so G_90 is stored as 1 and G_270 as 3.
    ''' </summary>
    G_0 = 0
    G_90 = 1
    G_180 = 2
    G_270 = 3
End Enum
Public Enum TipoAllineamentoOrizzontale
    SINISTRA = 0
    CENTRO = 1
    DESTRA = 2
End Enum
Public Enum TipoAllineamentoVerticale
    ALTO = 0
    MEDIO = 1
    BASSO = 2
End Enum
''' <summary>
''' Stored as a Byte, so each value fits in a single byte.
''' </summary>
Public Enum TipoContrattoAssistenza As Byte
    SENZA_SCADENZA = 0
    A_SCADENZA = 1
    A_CONSUMO = 2
End Enum
Public Enum TipoElementoVirtuale As Integer
    NULLA = 0
    IMMAGINE = 1
    TABELLA = 2
    TEXTBOX = 3
    RICHTEXTBOX = 4
    SOSPESO_HTMLTEXTBOX = 5
End Enum
Public Enum TipoElementoPerModulo As Integer
    ELEMENTO_NON_RICONOSCIUTO = 0
    ELEMENTO_PER_TUTTI_I_TIPI_DI_MODULO = 1
    ELEMENTO_PER_MODULI_DI_TIPO_SERVIZIO_ENTERPRISE = 2
    ELEMENTO_PER_MODULI_DI_TIPO_POSTAZIONE = 3
    ELEMENTO_PER_MODULI_DI_TIPO_OGGETTO_HARDWARE = 4
    ELEMENTO_PER_MODULI_DI_TIPO_TICKET = 5
End Enum
''' <summary>
''' Backed by Int16; ELEMENTO_NON_RICONOSCIUTO here is 4, while the member of the same name in
''' TipoElementoPerModulo is 0, so the two cannot be compared by number.
''' </summary>
Public Enum TipoCompatibilitàElementoConModuloDiStampa As Int16
    ELEMENTO_COMPATIBILE = 0
    ELEMENTO_COMPATIBILE_MA_NON_ANCORA_SUPPORTATO = 1
    ELEMENTO_COMPATIBILE_MA_DEPRECATO = 2
    ELEMENTO_NON_COMPATIBILE = 3
    ELEMENTO_NON_RICONOSCIUTO = 4
End Enum
''' <summary>
''' The four ticket kinds are 0, 4, 5 and 6, not a contiguous range, which is why the compatibility
''' checks test each one by name.
''' </summary>
Public Enum TipoModulo As Int16
    MODULO_STAMPA_TICKET_OGGETTO_HARDWARE = 0
    MODULO_STAMPA_POSTAZIONE = 1
    MODULO_STAMPA_OGGETTO_HARDWARE = 2
    MODULO_STAMPA_SERVIZIO_ENTERPRISE = 3
    MODULO_STAMPA_TICKET_GENERICO = 4
    MODULO_STAMPA_TICKET_POSTAZIONE = 5
    MODULO_STAMPA_TICKET_SERVIZIO_ENTERPRISE = 6
End Enum
