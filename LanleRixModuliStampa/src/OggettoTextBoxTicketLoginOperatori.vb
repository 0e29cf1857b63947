Imports System.Windows.Forms.ComboBox
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports LanleRix.ModuliStampa.FunzioniDiStampa
Imports LanleRix.StoredProcedures
Imports LanleRix.ImageControls
Imports System.Data.SqlClient


''' <summary>
''' Designer element that prints a ticket's suspension description. Its caption is the
''' upper-cased resource text wrapped as "[prefix: TEXT]". ToUpper follows the current culture,
''' so the caption can differ between interface languages.
''' </summary>
Public Class OggettoTextBoxTicketDescrizioneSospensione

#Region " COSTANTI "
    '----------------------------------------------------------------------
    ' inizializzazione proprietà COSTANTI di base dell'oggetto
    Private NOME_ELEMENTO As String = "[" & PREFISSO_ST & ": " & My.Resources.Resources.Descrizione_sospensione.ToUpper & "]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX   'Identificativo elemento in Datatable
    ''' <summary>
    ''' Along with NOME_ELEMENTO, this is the only setting that tells this class apart from the
    ''' other ticket elements in this file. A new element copied from this class must change
    ''' both.
    ''' </summary>
    Private TIPO_ELEMENTO As TipoElementoModuloStampa = TipoElementoModuloStampa.DESCRIZIONE_SOSPENSIONE_OGGETTO_MODULO_TEXTBOX
    Private CONTROLLO_AUTOMATICO As Boolean = True                                                  'DEFAULT: true  (non passare dalla ValorizzaTextbox() di OggettoTextBox)
    Private HAS_FORMAT As Boolean = False                                                           'DEFAULT: false (non avendo la possibilità di scegliere il font esplicitamente)
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_TICKET
    Private RESIZABLE_NS_DEFAULT As Boolean = True                                                  'DEFAULT: false (crescita sotto impedita)
    Private RESIZABLE_NS_LOCK As Boolean = False                                                    'DEFAULT: false (crescita sotto impedita)
    Private RESIZABLE_WE_DEFAULT As Boolean = True                                                  'DEFAULT: false (crescita orizzintale impedita)
    Private RESIZABLE_WE_LOCK As Boolean = False                                                    'DEFAULT: false (crescita orizzintale impedita)
#End Region

    ''' <summary>
    ''' The designer gives the control a 100 x 150 size here. That size only lasts until
    ''' InizializzaOggetto sets it from the label.
    ''' </summary>
    Public Sub New()
        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()
    End Sub

#Region " ROUTINES"


    ''' <summary>
    ''' Runs once per instance. Later calls change nothing, even with a different version, form
    ''' type or font string. A control first set up for a generic ticket form keeps that
    ''' compatibility result after being called again for another form type.
    ''' </summary>
    Public Overrides Sub InizializzaOggetto(VersioneDatabase As Version, ModuloCorrente As TipoModulo, FontFormatString As String)
        ' assegna valori di default che verrano poi sovrascritti se richiamato da superclasse
        ' se richiamato da questo metodo effettua già tutti i controlli ed i settaggi
        If Not SwControlloInizializzato_internal Then

            ' Set first, so a second call does nothing even when a later step of this call
            ' throws. In that case the object stays marked as initialised with only part of
            ' its settings.
            SwControlloInizializzato_internal = True
            VersioneDatabase_internal = VersioneDatabase
            FontStringaFormato_internal = FontFormatString
            ' Must come before the label text is built below, because CompatibilitàConModulo
            ' reads this field. Moved later, the check would run against the previous form
            ' type.
            TipoModuloCorrente_internal = ModuloCorrente
            ' Must also come before the label text, which is built from this name.
            NomeElemento_internal = NOME_ELEMENTO
            TipoElementoVirtuale_internal = TIPO_ELEMENTO_VIRTUALE
            TipoElemento_internal = TIPO_ELEMENTO
            ElementoPerModulo_internal = TIPO_ELEMENTO_PER_MODULO
            ControlloAutomatico_internal = CONTROLLO_AUTOMATICO

            FontHasFormat_internal = HAS_FORMAT

            ' Starts resizable in both directions with neither direction locked. The current
            ' switch and its default start with the same value.
            SwResizableNS_internal = RESIZABLE_NS_DEFAULT
            SwResizableNSDefault_internal = RESIZABLE_NS_DEFAULT
            SwResizableNSLock_internal = RESIZABLE_NS_LOCK
            SwResizableWE_internal = RESIZABLE_WE_DEFAULT
            SwResizableWEDefault_internal = RESIZABLE_WE_DEFAULT
            SwResizableWELock_internal = RESIZABLE_WE_LOCK

            ' forza controllo compatibilità e visualizza nome elemento
            LabelText.Text = ValorizzaTextbox(NomeElemento_internal, CompatibilitàConModulo)
            ' Assegna margini
            LabelText.Left = 0
            ' The label sits at the origin so that copying its width and height into the
            ' control, as done next, makes the control exactly as large as the text. With a
            ' label of, say, 180 x 20, the control goes from 100 x 150 to 180 x 20.
            LabelText.Top = 0

            ' Impone il reset della misura Minima delle dimensioni Y/X (Minimi variabili non Costanti)
            Me.Width = LabelText.Width
            ' Cosente l'adattamento verticale al testo
            Me.Height = LabelText.Height
        End If
    End Sub

    ''' <summary>
    ''' Only the four ticket form types listed answer compatible. Every other TipoModulo value
    ''' answers not compatible, and each class in this file keeps its own copy of the list, so a
    ''' new ticket form type has to be added in each one. Before InizializzaOggetto has run,
    ''' this reads whatever TipoModuloCorrente_internal already holds.
    ''' </summary>
    Public Overrides ReadOnly Property CompatibilitàConModulo As TipoCompatibilitàElementoConModuloDiStampa
        Get
            ' Starts as not compatible so that every form type outside the list falls through
            ' to that result. Only these two values are ever returned.
            Dim VerificaCompatibilità As TipoCompatibilitàElementoConModuloDiStampa = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE
            ' conpatibilità con il tipo di modulo corrente, posso ritornare solo compatibile o non compatibile
            If TipoModuloCorrente_internal = LanleRix.ModuliStampa.TipoModulo.MODULO_STAMPA_TICKET_GENERICO Or
                TipoModuloCorrente_internal = LanleRix.ModuliStampa.TipoModulo.MODULO_STAMPA_TICKET_SERVIZIO_ENTERPRISE Or
                TipoModuloCorrente_internal = LanleRix.ModuliStampa.TipoModulo.MODULO_STAMPA_TICKET_POSTAZIONE Or
                TipoModuloCorrente_internal = LanleRix.ModuliStampa.TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE Then
                VerificaCompatibilità = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
            End If
            Return VerificaCompatibilità
        End Get
    End Property

#End Region

End Class


''' <summary>
''' Designer element that prints a ticket's alternative contact e-mail. Unlike the other
''' elements here, its caption depends on the database version passed to InizializzaOggetto.
''' </summary>
Public Class OggettoTextBoxTicketContattoAlternativoEMail

#Region " COSTANTI "
    '----------------------------------------------------------------------
    ' inizializzazione proprietà COSTANTI di base dell'oggetto
    Private NOME_ELEMENTO As String = "[" & PREFISSO_STC & ": " & My.Resources.Resources.eMail_alternativa.ToUpper & "]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX   'Identificativo elemento in Datatable
    ''' <summary>
    ''' Along with the caption, this is what sets this class apart from the other ticket
    ''' elements in this file.
    ''' </summary>
    Private TIPO_ELEMENTO As TipoElementoModuloStampa = TipoElementoModuloStampa.EMAIL_CONTATTO_OGGETTO_MODULO
    Private CONTROLLO_AUTOMATICO As Boolean = True                                                  'DEFAULT: true  (non passare dalla ValorizzaTextbox() di OggettoTextBox)
    Private HAS_FORMAT As Boolean = False                                                           'DEFAULT: false (non avendo la possibilità di scegliere il font esplicitamente)
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_TICKET
    Private RESIZABLE_NS_DEFAULT As Boolean = True                                                  'DEFAULT: false (crescita sotto impedita)
    Private RESIZABLE_NS_LOCK As Boolean = False                                                    'DEFAULT: false (crescita sotto impedita)
    Private RESIZABLE_WE_DEFAULT As Boolean = True                                                  'DEFAULT: false (crescita orizzintale impedita)
    Private RESIZABLE_WE_LOCK As Boolean = False                                                    'DEFAULT: false (crescita orizzintale impedita)
#End Region

    ''' <summary>
    ''' The 100 x 150 designer size only lasts until InizializzaOggetto sets it from the label.
    ''' </summary>
    Public Sub New()
        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()
    End Sub

#Region " ROUTINES"


    ''' <summary>
    ''' Runs once per instance, like the other elements. The version seen on the first call
    ''' fixes the caption for good.
    ''' </summary>
    Public Overrides Sub InizializzaOggetto(VersioneDatabase As Version, ModuloCorrente As TipoModulo, FontFormatString As String)
        ' assegna valori di default che verrano poi sovrascritti se richiamato da superclasse
        ' se richiamato da questo metodo effettua già tutti i controlli ed i settaggi
        If Not SwControlloInizializzato_internal Then

            ' Set first, so a repeated call does nothing even when a later step of this call
            ' throws.
            SwControlloInizializzato_internal = True
            VersioneDatabase_internal = VersioneDatabase
            FontStringaFormato_internal = FontFormatString
            ' Must come before the version check and the label text, since
            ' CompatibilitàConModulo reads it.
            TipoModuloCorrente_internal = ModuloCorrente

            If VersioneDatabase_internal < New Version(3, 5, 0) Then
                NomeElemento_internal = "[" & PREFISSO_ST & ": " & My.Resources.Resources.eMail_contatto.ToUpper & "]"
            Else
                NomeElemento_internal = NOME_ELEMENTO
            End If

            TipoElementoVirtuale_internal = TIPO_ELEMENTO_VIRTUALE
            TipoElemento_internal = TIPO_ELEMENTO
            ElementoPerModulo_internal = TIPO_ELEMENTO_PER_MODULO
            ControlloAutomatico_internal = CONTROLLO_AUTOMATICO

            FontHasFormat_internal = HAS_FORMAT

            ' Resizable in both directions with no lock. The current switch and its default
            ' start equal.
            SwResizableNS_internal = RESIZABLE_NS_DEFAULT
            SwResizableNSDefault_internal = RESIZABLE_NS_DEFAULT
            SwResizableNSLock_internal = RESIZABLE_NS_LOCK
            SwResizableWE_internal = RESIZABLE_WE_DEFAULT
            SwResizableWEDefault_internal = RESIZABLE_WE_DEFAULT
            SwResizableWELock_internal = RESIZABLE_WE_LOCK

            ' forza controllo compatibilità e visualizza nome elemento
            LabelText.Text = ValorizzaTextbox(NomeElemento_internal, CompatibilitàConModulo)
            ' Assegna margini
            LabelText.Left = 0
            ' With the label at the origin, the size copied next makes the control match the
            ' caption chosen above, so the old and new captions give different widths.
            LabelText.Top = 0

            ' Impone il reset della misura Minima delle dimensioni Y/X (Minimi variabili non Costanti)
            Me.Width = LabelText.Width
            ' Cosente l'adattamento verticale al testo
            Me.Height = LabelText.Height
        End If
    End Sub

    ''' <summary>
    ''' Same list of four ticket form types as the other elements, kept as a separate copy. Any
    ''' other form type answers not compatible.
    ''' </summary>
    Public Overrides ReadOnly Property CompatibilitàConModulo As TipoCompatibilitàElementoConModuloDiStampa
        Get
            Dim VerificaCompatibilità As TipoCompatibilitàElementoConModuloDiStampa = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE
            ' conpatibilità con il tipo di modulo corrente, posso ritornare solo compatibile o non compatibile
            If TipoModuloCorrente_internal = LanleRix.ModuliStampa.TipoModulo.MODULO_STAMPA_TICKET_GENERICO Or
                TipoModuloCorrente_internal = LanleRix.ModuliStampa.TipoModulo.MODULO_STAMPA_TICKET_SERVIZIO_ENTERPRISE Or
                TipoModuloCorrente_internal = LanleRix.ModuliStampa.TipoModulo.MODULO_STAMPA_TICKET_POSTAZIONE Or
                TipoModuloCorrente_internal = LanleRix.ModuliStampa.TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE Then
                VerificaCompatibilità = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
            End If
            Return VerificaCompatibilità
        End Get
    End Property

#End Region

End Class

''' <summary>
''' Designer element that prints the login of the operator who opened the ticket. It is offered
''' only on the four ticket form types listed in CompatibilitàConModulo.
''' </summary>
Public Class OggettoTextBoxTicketLoginOperatoreApertura

#Region " COSTANTI "
    '----------------------------------------------------------------------
    ' inizializzazione proprietà COSTANTI di base dell'oggetto
    Private NOME_ELEMENTO As String = "[" & PREFISSO_ST & ": " & My.Resources.Resources.Login_operatore_apertura.ToUpper & "]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX   'Identificativo elemento in Datatable
    ''' <summary>
    ''' Along with NOME_ELEMENTO, the only setting that differs from the sibling classes.
    ''' </summary>
    Private TIPO_ELEMENTO As TipoElementoModuloStampa = TipoElementoModuloStampa.LOGIN_OPERATORE_APERTURA
    Private CONTROLLO_AUTOMATICO As Boolean = True                                                  'DEFAULT: true  (non passare dalla ValorizzaTextbox() di OggettoTextBox)
    Private HAS_FORMAT As Boolean = False                                                           'DEFAULT: false (non avendo la possibilità di scegliere il font esplicitamente)
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_TICKET
    Private RESIZABLE_NS_DEFAULT As Boolean = True                                                  'DEFAULT: false (crescita sotto impedita)
    Private RESIZABLE_NS_LOCK As Boolean = False                                                    'DEFAULT: false (crescita sotto impedita)
    Private RESIZABLE_WE_DEFAULT As Boolean = True                                                  'DEFAULT: false (crescita orizzintale impedita)
    Private RESIZABLE_WE_LOCK As Boolean = False                                                    'DEFAULT: false (crescita orizzintale impedita)
#End Region

    Public Sub New()
        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()
    End Sub

#Region " ROUTINES"


    ''' <summary>
    ''' Runs once per instance. Later calls with other arguments change nothing.
    ''' </summary>
    Public Overrides Sub InizializzaOggetto(VersioneDatabase As Version, ModuloCorrente As TipoModulo, FontFormatString As String)
        ' assegna valori di default che verrano poi sovrascritti se richiamato da superclasse
        ' se richiamato da questo metodo effettua già tutti i controlli ed i settaggi
        If Not SwControlloInizializzato_internal Then

            ' Set first, so a repeated call does nothing even when a later step of this call
            ' throws.
            SwControlloInizializzato_internal = True
            VersioneDatabase_internal = VersioneDatabase
            FontStringaFormato_internal = FontFormatString
            ' Must come before the label text is built, since CompatibilitàConModulo reads it.
            TipoModuloCorrente_internal = ModuloCorrente
            NomeElemento_internal = NOME_ELEMENTO
            TipoElementoVirtuale_internal = TIPO_ELEMENTO_VIRTUALE
            TipoElemento_internal = TIPO_ELEMENTO
            ElementoPerModulo_internal = TIPO_ELEMENTO_PER_MODULO
            ControlloAutomatico_internal = CONTROLLO_AUTOMATICO

            FontHasFormat_internal = HAS_FORMAT

            SwResizableNS_internal = RESIZABLE_NS_DEFAULT
            SwResizableNSDefault_internal = RESIZABLE_NS_DEFAULT
            SwResizableNSLock_internal = RESIZABLE_NS_LOCK
            SwResizableWE_internal = RESIZABLE_WE_DEFAULT
            SwResizableWEDefault_internal = RESIZABLE_WE_DEFAULT
            SwResizableWELock_internal = RESIZABLE_WE_LOCK

            ' forza controllo compatibilità e visualizza nome elemento
            LabelText.Text = ValorizzaTextbox(NomeElemento_internal, CompatibilitàConModulo)
            ' Assegna margini
            LabelText.Left = 0
            ' The label at the origin lets the control take exactly the label's size in the
            ' next steps.
            LabelText.Top = 0

            ' Impone il reset della misura Minima delle dimensioni Y/X (Minimi variabili non Costanti)
            Me.Width = LabelText.Width
            ' Cosente l'adattamento verticale al testo
            Me.Height = LabelText.Height
        End If
    End Sub

    ''' <summary>
    ''' Separate copy of the ticket form list. A form type added to one class is not seen by the
    ''' others.
    ''' </summary>
    Public Overrides ReadOnly Property CompatibilitàConModulo As TipoCompatibilitàElementoConModuloDiStampa
        Get
            Dim VerificaCompatibilità As TipoCompatibilitàElementoConModuloDiStampa = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE
            ' conpatibilità con il tipo di modulo corrente, posso ritornare solo compatibile o non compatibile
            If TipoModuloCorrente_internal = LanleRix.ModuliStampa.TipoModulo.MODULO_STAMPA_TICKET_GENERICO Or
                TipoModuloCorrente_internal = LanleRix.ModuliStampa.TipoModulo.MODULO_STAMPA_TICKET_SERVIZIO_ENTERPRISE Or
                TipoModuloCorrente_internal = LanleRix.ModuliStampa.TipoModulo.MODULO_STAMPA_TICKET_POSTAZIONE Or
                TipoModuloCorrente_internal = LanleRix.ModuliStampa.TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE Then
                VerificaCompatibilità = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
            End If
            Return VerificaCompatibilità
        End Get
    End Property

#End Region

End Class

''' <summary>
''' Designer element that prints the login of the operator the ticket is assigned to. It is a
''' separate element from the login of the operator who made the assignment.
''' </summary>
Public Class OggettoTextBoxTicketLoginOperatoreAssegnato

#Region " COSTANTI "
    '----------------------------------------------------------------------
    ' inizializzazione proprietà COSTANTI di base dell'oggetto
    Private NOME_ELEMENTO As String = "[" & PREFISSO_ST & ": " & My.Resources.Resources.Login_operatore_assegnato.ToUpper & "]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX   'Identificativo elemento in Datatable
    ''' <summary>
    ''' Along with NOME_ELEMENTO, the only setting that differs from the sibling classes.
    ''' </summary>
    Private TIPO_ELEMENTO As TipoElementoModuloStampa = TipoElementoModuloStampa.LOGIN_OPERATORE_ASSEGNATO
    Private CONTROLLO_AUTOMATICO As Boolean = True                                                  'DEFAULT: true  (non passare dalla ValorizzaTextbox() di OggettoTextBox)
    Private HAS_FORMAT As Boolean = False                                                           'DEFAULT: false (non avendo la possibilità di scegliere il font esplicitamente)
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_TICKET
    Private RESIZABLE_NS_DEFAULT As Boolean = True                                                  'DEFAULT: false (crescita sotto impedita)
    Private RESIZABLE_NS_LOCK As Boolean = False                                                    'DEFAULT: false (crescita sotto impedita)
    Private RESIZABLE_WE_DEFAULT As Boolean = True                                                  'DEFAULT: false (crescita orizzintale impedita)
    Private RESIZABLE_WE_LOCK As Boolean = False                                                    'DEFAULT: false (crescita orizzintale impedita)
#End Region

    Public Sub New()
        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()
    End Sub

#Region " ROUTINES"


    ''' <summary>
    ''' Runs once per instance. Later calls with other arguments change nothing.
    ''' </summary>
    Public Overrides Sub InizializzaOggetto(VersioneDatabase As Version, ModuloCorrente As TipoModulo, FontFormatString As String)
        ' assegna valori di default che verrano poi sovrascritti se richiamato da superclasse
        ' se richiamato da questo metodo effettua già tutti i controlli ed i settaggi
        If Not SwControlloInizializzato_internal Then

            ' Set first, so a repeated call does nothing even when a later step of this call
            ' throws.
            SwControlloInizializzato_internal = True
            VersioneDatabase_internal = VersioneDatabase
            FontStringaFormato_internal = FontFormatString
            ' Must come before the label text is built, since CompatibilitàConModulo reads it.
            TipoModuloCorrente_internal = ModuloCorrente
            NomeElemento_internal = NOME_ELEMENTO
            TipoElementoVirtuale_internal = TIPO_ELEMENTO_VIRTUALE
            TipoElemento_internal = TIPO_ELEMENTO
            ElementoPerModulo_internal = TIPO_ELEMENTO_PER_MODULO
            ControlloAutomatico_internal = CONTROLLO_AUTOMATICO

            FontHasFormat_internal = HAS_FORMAT

            SwResizableNS_internal = RESIZABLE_NS_DEFAULT
            SwResizableNSDefault_internal = RESIZABLE_NS_DEFAULT
            SwResizableNSLock_internal = RESIZABLE_NS_LOCK
            SwResizableWE_internal = RESIZABLE_WE_DEFAULT
            SwResizableWEDefault_internal = RESIZABLE_WE_DEFAULT
            SwResizableWELock_internal = RESIZABLE_WE_LOCK

            ' forza controllo compatibilità e visualizza nome elemento
            LabelText.Text = ValorizzaTextbox(NomeElemento_internal, CompatibilitàConModulo)
            ' Assegna margini
            LabelText.Left = 0
            ' The label at the origin lets the control take exactly the label's size in the
            ' next steps.
            LabelText.Top = 0

            ' Impone il reset della misura Minima delle dimensioni Y/X (Minimi variabili non Costanti)
            Me.Width = LabelText.Width
            ' Cosente l'adattamento verticale al testo
            Me.Height = LabelText.Height
        End If
    End Sub

    ''' <summary>
    ''' Separate copy of the ticket form list. Every form type outside it answers not
    ''' compatible.
    ''' </summary>
    Public Overrides ReadOnly Property CompatibilitàConModulo As TipoCompatibilitàElementoConModuloDiStampa
        Get
            Dim VerificaCompatibilità As TipoCompatibilitàElementoConModuloDiStampa = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE
            ' conpatibilità con il tipo di modulo corrente, posso ritornare solo compatibile o non compatibile
            If TipoModuloCorrente_internal = LanleRix.ModuliStampa.TipoModulo.MODULO_STAMPA_TICKET_GENERICO Or
                TipoModuloCorrente_internal = LanleRix.ModuliStampa.TipoModulo.MODULO_STAMPA_TICKET_SERVIZIO_ENTERPRISE Or
                TipoModuloCorrente_internal = LanleRix.ModuliStampa.TipoModulo.MODULO_STAMPA_TICKET_POSTAZIONE Or
                TipoModuloCorrente_internal = LanleRix.ModuliStampa.TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE Then
                VerificaCompatibilità = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
            End If
            Return VerificaCompatibilità
        End Get
    End Property

#End Region

End Class

''' <summary>
''' Designer element that prints the login of the operator who made the assignment. It is a
''' separate element from the login of the assignee.
''' </summary>
Public Class OggettoTextBoxTicketLoginOperatoreAssegnazione

#Region " COSTANTI "
    '----------------------------------------------------------------------
    ' inizializzazione proprietà COSTANTI di base dell'oggetto
    Private NOME_ELEMENTO As String = "[" & PREFISSO_ST & ": " & My.Resources.Resources.Login_operatore_assegnazione.ToUpper & "]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX   'Identificativo elemento in Datatable
    ''' <summary>
    ''' Along with NOME_ELEMENTO, the only setting that differs from the sibling classes.
    ''' </summary>
    Private TIPO_ELEMENTO As TipoElementoModuloStampa = TipoElementoModuloStampa.LOGIN_OPERATORE_ASSEGNAZIONE
    Private CONTROLLO_AUTOMATICO As Boolean = True                                                  'DEFAULT: true  (non passare dalla ValorizzaTextbox() di OggettoTextBox)
    Private HAS_FORMAT As Boolean = False                                                           'DEFAULT: false (non avendo la possibilità di scegliere il font esplicitamente)
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_TICKET
    Private RESIZABLE_NS_DEFAULT As Boolean = True                                                  'DEFAULT: false (crescita sotto impedita)
    Private RESIZABLE_NS_LOCK As Boolean = False                                                    'DEFAULT: false (crescita sotto impedita)
    Private RESIZABLE_WE_DEFAULT As Boolean = True                                                  'DEFAULT: false (crescita orizzintale impedita)
    Private RESIZABLE_WE_LOCK As Boolean = False                                                    'DEFAULT: false (crescita orizzintale impedita)
#End Region

    Public Sub New()
        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()
    End Sub

#Region " ROUTINES"


    ''' <summary>
    ''' Runs once per instance. Later calls with other arguments change nothing.
    ''' </summary>
    Public Overrides Sub InizializzaOggetto(VersioneDatabase As Version, ModuloCorrente As TipoModulo, FontFormatString As String)
        ' assegna valori di default che verrano poi sovrascritti se richiamato da superclasse
        ' se richiamato da questo metodo effettua già tutti i controlli ed i settaggi
        If Not SwControlloInizializzato_internal Then

            ' Set first, so a repeated call does nothing even when a later step of this call
            ' throws.
            SwControlloInizializzato_internal = True
            VersioneDatabase_internal = VersioneDatabase
            FontStringaFormato_internal = FontFormatString
            ' Must come before the label text is built, since CompatibilitàConModulo reads it.
            TipoModuloCorrente_internal = ModuloCorrente
            NomeElemento_internal = NOME_ELEMENTO
            TipoElementoVirtuale_internal = TIPO_ELEMENTO_VIRTUALE
            TipoElemento_internal = TIPO_ELEMENTO
            ElementoPerModulo_internal = TIPO_ELEMENTO_PER_MODULO
            ControlloAutomatico_internal = CONTROLLO_AUTOMATICO

            FontHasFormat_internal = HAS_FORMAT

            SwResizableNS_internal = RESIZABLE_NS_DEFAULT
            SwResizableNSDefault_internal = RESIZABLE_NS_DEFAULT
            SwResizableNSLock_internal = RESIZABLE_NS_LOCK
            SwResizableWE_internal = RESIZABLE_WE_DEFAULT
            SwResizableWEDefault_internal = RESIZABLE_WE_DEFAULT
            SwResizableWELock_internal = RESIZABLE_WE_LOCK

            ' forza controllo compatibilità e visualizza nome elemento
            LabelText.Text = ValorizzaTextbox(NomeElemento_internal, CompatibilitàConModulo)
            ' Assegna margini
            LabelText.Left = 0
            ' The label at the origin lets the control take exactly the label's size in the
            ' next steps.
            LabelText.Top = 0

            ' Impone il reset della misura Minima delle dimensioni Y/X (Minimi variabili non Costanti)
            Me.Width = LabelText.Width
            ' Cosente l'adattamento verticale al testo
            Me.Height = LabelText.Height
        End If
    End Sub

    ''' <summary>
    ''' Separate copy of the ticket form list. Every form type outside it answers not
    ''' compatible.
    ''' </summary>
    Public Overrides ReadOnly Property CompatibilitàConModulo As TipoCompatibilitàElementoConModuloDiStampa
        Get
            Dim VerificaCompatibilità As TipoCompatibilitàElementoConModuloDiStampa = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE
            ' conpatibilità con il tipo di modulo corrente, posso ritornare solo compatibile o non compatibile
            If TipoModuloCorrente_internal = LanleRix.ModuliStampa.TipoModulo.MODULO_STAMPA_TICKET_GENERICO Or
                TipoModuloCorrente_internal = LanleRix.ModuliStampa.TipoModulo.MODULO_STAMPA_TICKET_SERVIZIO_ENTERPRISE Or
                TipoModuloCorrente_internal = LanleRix.ModuliStampa.TipoModulo.MODULO_STAMPA_TICKET_POSTAZIONE Or
                TipoModuloCorrente_internal = LanleRix.ModuliStampa.TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE Then
                VerificaCompatibilità = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
            End If
            Return VerificaCompatibilità
        End Get
    End Property

#End Region

End Class

''' <summary>
''' Designer element that prints the login of the operator who closed the ticket. It is offered
''' only on the four ticket form types listed in CompatibilitàConModulo.
''' </summary>
Public Class OggettoTextBoxTicketLoginOperatoreChiusura

#Region " COSTANTI "
    '----------------------------------------------------------------------
    ' inizializzazione proprità COSTANTI di base dell'oggetto
    Private NOME_ELEMENTO As String = "[" & PREFISSO_ST & ": " & My.Resources.Resources.Login_operatore_chiusura.ToUpper & "]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX   'Identificativo elemento in Datatable
    ''' <summary>
    ''' Along with NOME_ELEMENTO, the only setting that differs from the sibling classes.
    ''' </summary>
    Private TIPO_ELEMENTO As TipoElementoModuloStampa = TipoElementoModuloStampa.LOGIN_OPERATORE_CHIUSURA
    Private CONTROLLO_AUTOMATICO As Boolean = True                                                  'DEFAULT: true  (non passare dalla ValorizzaTextbox() di OggettoTextBox)
    Private HAS_FORMAT As Boolean = False                                                           'DEFAULT: false (non avendo la possibilità di scegliere il font esplicitamente)
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_TICKET
    Private RESIZABLE_NS_DEFAULT As Boolean = True                                                  'DEFAULT: false (crescita sotto impedita)
    Private RESIZABLE_NS_LOCK As Boolean = False                                                    'DEFAULT: false (crescita sotto impedita)
    Private RESIZABLE_WE_DEFAULT As Boolean = True                                                  'DEFAULT: false (crescita orizzintale impedita)
    Private RESIZABLE_WE_LOCK As Boolean = False                                                    'DEFAULT: false (crescita orizzintale impedita)
#End Region

    Public Sub New()
        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()
    End Sub

#Region " ROUTINES"


    ''' <summary>
    ''' Runs once per instance. Later calls with other arguments change nothing.
    ''' </summary>
    Public Overrides Sub InizializzaOggetto(VersioneDatabase As Version, ModuloCorrente As TipoModulo, FontFormatString As String)
        ' assegna valori di default che verrano poi sovrascritti se richiamato da superclasse
        ' se richiamato da questo metodo effettua già tutti i controlli ed i settaggi
        If Not SwControlloInizializzato_internal Then

            ' Set first, so a repeated call does nothing even when a later step of this call
            ' throws.
            SwControlloInizializzato_internal = True
            VersioneDatabase_internal = VersioneDatabase
            FontStringaFormato_internal = FontFormatString
            ' Must come before the label text is built, since CompatibilitàConModulo reads it.
            TipoModuloCorrente_internal = ModuloCorrente
            NomeElemento_internal = NOME_ELEMENTO
            TipoElementoVirtuale_internal = TIPO_ELEMENTO_VIRTUALE
            TipoElemento_internal = TIPO_ELEMENTO
            ElementoPerModulo_internal = TIPO_ELEMENTO_PER_MODULO
            ControlloAutomatico_internal = CONTROLLO_AUTOMATICO

            FontHasFormat_internal = HAS_FORMAT

            SwResizableNS_internal = RESIZABLE_NS_DEFAULT
            SwResizableNSDefault_internal = RESIZABLE_NS_DEFAULT
            SwResizableNSLock_internal = RESIZABLE_NS_LOCK
            SwResizableWE_internal = RESIZABLE_WE_DEFAULT
            SwResizableWEDefault_internal = RESIZABLE_WE_DEFAULT
            SwResizableWELock_internal = RESIZABLE_WE_LOCK

            ' forza controllo compatibilità e visualizza nome elemento
            LabelText.Text = ValorizzaTextbox(NomeElemento_internal, CompatibilitàConModulo)
            ' Assegna margini
            LabelText.Left = 0
            ' The label at the origin lets the control take exactly the label's size in the
            ' next steps.
            LabelText.Top = 0

            ' Impone il reset della misura Minima delle dimensioni Y/X (Minimi variabili non Costanti)
            Me.Width = LabelText.Width
            ' Cosente l'adattamento verticale al testo
            Me.Height = LabelText.Height
        End If
    End Sub

    ''' <summary>
    ''' Separate copy of the ticket form list. Every form type outside it answers not
    ''' compatible.
    ''' </summary>
    Public Overrides ReadOnly Property CompatibilitàConModulo As TipoCompatibilitàElementoConModuloDiStampa
        Get
            Dim VerificaCompatibilità As TipoCompatibilitàElementoConModuloDiStampa = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE
            ' conpatibilità con il tipo di modulo corrente, posso ritornare solo compatibile o non compatibile
            If TipoModuloCorrente_internal = LanleRix.ModuliStampa.TipoModulo.MODULO_STAMPA_TICKET_GENERICO Or
                TipoModuloCorrente_internal = LanleRix.ModuliStampa.TipoModulo.MODULO_STAMPA_TICKET_SERVIZIO_ENTERPRISE Or
                TipoModuloCorrente_internal = LanleRix.ModuliStampa.TipoModulo.MODULO_STAMPA_TICKET_POSTAZIONE Or
                TipoModuloCorrente_internal = LanleRix.ModuliStampa.TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE Then
                VerificaCompatibilità = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
            End If
            Return VerificaCompatibilità
        End Get
    End Property

#End Region

End Class
