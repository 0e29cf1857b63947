' Adds hardware-object fields to the print page being designed, one menu item per field. Each
' Click handler builds a new control of that field's own class and initializes it with the values
' held in VersioneDataBase_internal and TipoModulo_internal. It then sets
' SwPaginaModificata_internal and routes MouseDown, MouseMove and MouseUp to the shared
' OggettoGrafico handlers so the field can be dragged. Finally it places the control at
' PosizioneMouse_internal inside PanelPagina. Text fields and the two software tables then get
' AttribuisciValoriInizialiOggettoTextBox, which always runs after the control is already in the
' panel. The icon field instead gets a fixed 16 by 16 size and no initial-values call, and the
' tables take their height from AltezzaGriglia_internal and draw a border.
Partial Public Class ComposizionePaginaDiStampaDesignMode
    Inherits System.Windows.Forms.UserControl

#Region " Dichiarazioni "

#End Region

#Region "Modulo EstraiDati"

    ''' <summary>
    ''' Handles binds this method to the Click event of its menu item, which the language allows
    ''' only because that item is a WithEvents field of this class; every handler below is bound the
    ''' same way.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareAssistenzaMesiGaranzia_Click(ByVal sender As System.Object, _
                                                          ByVal e As System.EventArgs) _
                                                          Handles MenuElementoOggettoHardwareAssistenzaMesiGaranzia.Click

        ' The local is typed as the concrete field class, so the InizializzaOggetto call below
        ' resolves on this exact class.
        Dim OggettoTesto As OggettoTextBoxOggettoHardwareMesiGaranzia

        ' A fresh control is built on every click, so choosing the item twice while
        ' PosizioneMouse_internal stays the same stacks two identical fields at the same point.
        OggettoTesto = New OggettoTextBoxOggettoHardwareMesiGaranzia
        ' Initialization runs before the control has a parent, a position or mouse handlers, so it
        ' works on a control that is not yet on the page.
        OggettoTesto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        ' The flag is set only after InizializzaOggetto returns, so an exception thrown during
        ' initialization leaves the flag as it was and adds nothing to the panel.
        SwPaginaModificata_internal = True
        '*** Abilito lo spostamento
        AddHandler OggettoTesto.MouseDown, AddressOf OggettoGrafico_MouseDown
        ' MouseMove and MouseUp go to the same shared handlers as MouseDown, and those handlers
        ' serve every field placed by this class, so dragging behaves the same whatever the field
        ' type.
        AddHandler OggettoTesto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler OggettoTesto.MouseUp, AddressOf OggettoGrafico_MouseUp
        '*** Attribuisco cursore all'oggetto
        OggettoTesto.Cursor = Cursors.SizeAll
        '*** Attribuisco le coordinate all'oggetto
        OggettoTesto.Left = PosizioneMouse_internal.X
        ' Once the control is added, Left and Top are coordinates in PanelPagina's client area; a
        ' stored point of (120, 40) puts the field's top-left corner 120 pixels from the panel's
        ' left edge and 40 pixels from its top.
        OggettoTesto.Top = PosizioneMouse_internal.Y
        '*** Aggiungo l'etichetta
        PanelPagina.Controls.Add(OggettoTesto)

        '*** Attribuisco valori iniziali
        AttribuisciValoriInizialiOggettoTextBox(OggettoTesto)

    End Sub

    ''' <summary>
    ''' Follows the same placement steps as the warranty-months handler, with only the field class
    ''' changed, so any change to how fields are placed has to be repeated in each handler here.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareAssistenzaScadenzaGaranzia_Click(ByVal sender As System.Object, _
                                                          ByVal e As System.EventArgs) _
                                                          Handles MenuElementoOggettoHardwareAssistenzaScadenzaGaranzia.Click

        Dim OggettoTesto As OggettoTextBoxOggettoHardwareDataScadenzaGaranzia

        ' The arguments passed to InizializzaOggetto are the same in every text-field handler, so
        ' the class chosen here is the only thing that sets this field apart from its siblings.
        OggettoTesto = New OggettoTextBoxOggettoHardwareDataScadenzaGaranzia
        OggettoTesto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        ' Once set, the flag stays True here even if a later step in this handler throws, because
        ' nothing in this method resets it.
        SwPaginaModificata_internal = True
        '*** Abilito lo spostamento
        AddHandler OggettoTesto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler OggettoTesto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler OggettoTesto.MouseUp, AddressOf OggettoGrafico_MouseUp
        '*** Attribuisco cursore all'oggetto
        OggettoTesto.Cursor = Cursors.SizeAll
        '*** Attribuisco le coordinate all'oggetto
        OggettoTesto.Left = PosizioneMouse_internal.X
        ' Left and Top are both read from PosizioneMouse_internal during this one handler run, so
        ' the field lands at whatever point the class held when the menu item was clicked.
        OggettoTesto.Top = PosizioneMouse_internal.Y
        '*** Aggiungo l'etichetta
        PanelPagina.Controls.Add(OggettoTesto)

        '*** Attribuisco valori iniziali
        AttribuisciValoriInizialiOggettoTextBox(OggettoTesto)

    End Sub

    ''' <summary>
    ''' Places an OggettoTextBoxOggettoHardwareSerialNumber field using the same steps as the other
    ''' text fields.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareAssistenzaSerialNumber_Click(ByVal sender As System.Object, _
                                                          ByVal e As System.EventArgs) _
                                                          Handles MenuElementoOggettoHardwareAssistenzaSerialNumber.Click

        Dim OggettoTesto As OggettoTextBoxOggettoHardwareSerialNumber

        ' A new, independent instance is created for each click; nothing here checks whether a
        ' field of this class is already on the page.
        OggettoTesto = New OggettoTextBoxOggettoHardwareSerialNumber
        OggettoTesto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        ' Because the flag is set before the control is added, the page counts as modified even if
        ' the add or the initial-values call throws.
        SwPaginaModificata_internal = True
        '*** Abilito lo spostamento
        AddHandler OggettoTesto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler OggettoTesto.MouseMove, AddressOf OggettoGrafico_MouseMove
        ' Handlers are attached with AddHandler because the control is created at run time and has
        ' no WithEvents field that Handles could use.
        AddHandler OggettoTesto.MouseUp, AddressOf OggettoGrafico_MouseUp
        '*** Attribuisco cursore all'oggetto
        OggettoTesto.Cursor = Cursors.SizeAll
        '*** Attribuisco le coordinate all'oggetto
        OggettoTesto.Left = PosizioneMouse_internal.X
        ' The position is assigned before Controls.Add, so the field appears directly at its
        ' target point rather than at the origin and then moving.
        OggettoTesto.Top = PosizioneMouse_internal.Y
        '*** Aggiungo l'etichetta
        PanelPagina.Controls.Add(OggettoTesto)

        '*** Attribuisco valori iniziali
        AttribuisciValoriInizialiOggettoTextBox(OggettoTesto)

    End Sub

    ''' <summary>
    ''' Places an OggettoTextBoxOggettoHardwareSerialNumber2 field; it is a separate class from the
    ''' first serial-number field, so both can sit on one page as distinct controls.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareAssistenzaSerialNumber2_Click(ByVal sender As System.Object, _
                                                          ByVal e As System.EventArgs) _
                                                          Handles MenuElementoOggettoHardwareAssistenzaSerialNumber2.Click

        Dim OggettoTesto As OggettoTextBoxOggettoHardwareSerialNumber2

        ' Only the class differs from the previous handler; the initialization, flag, handlers,
        ' cursor and position steps are identical.
        OggettoTesto = New OggettoTextBoxOggettoHardwareSerialNumber2
        OggettoTesto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        SwPaginaModificata_internal = True
        '*** Abilito lo spostamento
        AddHandler OggettoTesto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler OggettoTesto.MouseMove, AddressOf OggettoGrafico_MouseMove
        ' All three mouse events must be wired for the shared drag handlers to receive the full
        ' press, move and release sequence on this control.
        AddHandler OggettoTesto.MouseUp, AddressOf OggettoGrafico_MouseUp
        '*** Attribuisco cursore all'oggetto
        OggettoTesto.Cursor = Cursors.SizeAll
        '*** Attribuisco le coordinate all'oggetto
        OggettoTesto.Left = PosizioneMouse_internal.X
        ' Top comes from the Y of the stored point, just as Left comes from its X.
        OggettoTesto.Top = PosizioneMouse_internal.Y
        '*** Aggiungo l'etichetta
        PanelPagina.Controls.Add(OggettoTesto)

        '*** Attribuisco valori iniziali
        AttribuisciValoriInizialiOggettoTextBox(OggettoTesto)

    End Sub

    ''' <summary>
    ''' Places an OggettoTextBoxOggettoHardwareMatricola field with the standard text-field steps.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareAssistenzaMatricola_Click(ByVal sender As System.Object, _
                                                          ByVal e As System.EventArgs) _
                                                          Handles MenuElementoOggettoHardwareAssistenzaMatricola.Click

        Dim OggettoTesto As OggettoTextBoxOggettoHardwareMatricola

        ' The control exists only as this local and as an entry in PanelPagina.Controls once
        ' added; this handler keeps no other reference to it.
        OggettoTesto = New OggettoTextBoxOggettoHardwareMatricola
        OggettoTesto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        ' The flag is set before any layout step, so it is already True when the control is added
        ' to the panel.
        SwPaginaModificata_internal = True
        '*** Abilito lo spostamento
        AddHandler OggettoTesto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler OggettoTesto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler OggettoTesto.MouseUp, AddressOf OggettoGrafico_MouseUp
        '*** Attribuisco cursore all'oggetto
        OggettoTesto.Cursor = Cursors.SizeAll
        '*** Attribuisco le coordinate all'oggetto
        OggettoTesto.Left = PosizioneMouse_internal.X
        ' With PosizioneMouse_internal at (0, 0) the field is placed at the panel's top-left
        ' corner.
        OggettoTesto.Top = PosizioneMouse_internal.Y
        '*** Aggiungo l'etichetta
        PanelPagina.Controls.Add(OggettoTesto)

        '*** Attribuisco valori iniziali
        AttribuisciValoriInizialiOggettoTextBox(OggettoTesto)

    End Sub

    ''' <summary>
    ''' Places an OggettoTextBoxOggettoHardwareDataDocumento field, the first of the document and
    ''' supplier group, using the standard text-field steps.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareContabilitàDataDocumento_Click(ByVal sender As System.Object, _
                                                          ByVal e As System.EventArgs) _
                                                          Handles MenuElementoOggettoHardwareContabilitàDataDocumento.Click

        Dim OggettoTesto As OggettoTextBoxOggettoHardwareDataDocumento

        ' Each field class is instantiated with its parameterless constructor; all setup happens
        ' through the calls that follow.
        OggettoTesto = New OggettoTextBoxOggettoHardwareDataDocumento
        OggettoTesto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        SwPaginaModificata_internal = True
        '*** Abilito lo spostamento
        AddHandler OggettoTesto.MouseDown, AddressOf OggettoGrafico_MouseDown
        ' The handlers receive this control as sender, which is how the shared OggettoGrafico
        ' methods can tell which field is being dragged.
        AddHandler OggettoTesto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler OggettoTesto.MouseUp, AddressOf OggettoGrafico_MouseUp
        '*** Attribuisco cursore all'oggetto
        OggettoTesto.Cursor = Cursors.SizeAll
        '*** Attribuisco le coordinate all'oggetto
        OggettoTesto.Left = PosizioneMouse_internal.X
        ' The position is taken as it stands, with no snapping applied in this handler.
        OggettoTesto.Top = PosizioneMouse_internal.Y
        '*** Aggiungo l'etichetta
        PanelPagina.Controls.Add(OggettoTesto)

        '*** Attribuisco valori iniziali
        AttribuisciValoriInizialiOggettoTextBox(OggettoTesto)

    End Sub

    ''' <summary>
    ''' Places an OggettoTextBoxOggettoHardwareCodiceDocumento field with the same sequence as the
    ''' date handler above it.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareContabilitàCodiceDocumento_Click(ByVal sender As System.Object, _
                                                          ByVal e As System.EventArgs) _
                                                          Handles MenuElementoOggettoHardwareContabilitàCodiceDocumento.Click

        Dim OggettoTesto As OggettoTextBoxOggettoHardwareCodiceDocumento

        OggettoTesto = New OggettoTextBoxOggettoHardwareCodiceDocumento
        ' Any exception from InizializzaOggetto ends this handler before the flag, handlers or
        ' panel are touched.
        OggettoTesto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        SwPaginaModificata_internal = True
        '*** Abilito lo spostamento
        AddHandler OggettoTesto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler OggettoTesto.MouseMove, AddressOf OggettoGrafico_MouseMove
        ' Detaching these handlers is not done anywhere in this handler; they stay wired for the
        ' life of the control.
        AddHandler OggettoTesto.MouseUp, AddressOf OggettoGrafico_MouseUp
        '*** Attribuisco cursore all'oggetto
        OggettoTesto.Cursor = Cursors.SizeAll
        '*** Attribuisco le coordinate all'oggetto
        OggettoTesto.Left = PosizioneMouse_internal.X
        ' After this assignment the control has its final starting position, ready to be added.
        OggettoTesto.Top = PosizioneMouse_internal.Y
        '*** Aggiungo l'etichetta
        PanelPagina.Controls.Add(OggettoTesto)

        '*** Attribuisco valori iniziali
        AttribuisciValoriInizialiOggettoTextBox(OggettoTesto)

    End Sub

    ''' <summary>
    ''' Places an OggettoTextBoxOggettoHardwareDescrizioneFornitoreAcquisto field; this and the next
    ''' five handlers cover the supplier fields and share identical steps.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareContabilitàFornitoreAcquistoDescrizione_Click(ByVal sender As System.Object, _
                                                          ByVal e As System.EventArgs) _
                                                          Handles MenuElementoOggettoHardwareContabilitàFornitoreAcquistoDescrizione.Click

        Dim OggettoTesto As OggettoTextBoxOggettoHardwareDescrizioneFornitoreAcquisto

        ' Only the constructed class changes among the supplier handlers.
        OggettoTesto = New OggettoTextBoxOggettoHardwareDescrizioneFornitoreAcquisto
        OggettoTesto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        SwPaginaModificata_internal = True
        '*** Abilito lo spostamento
        AddHandler OggettoTesto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler OggettoTesto.MouseMove, AddressOf OggettoGrafico_MouseMove
        ' Wired the same way as every other field, so supplier fields can be dragged like the
        ' rest.
        AddHandler OggettoTesto.MouseUp, AddressOf OggettoGrafico_MouseUp
        '*** Attribuisco cursore all'oggetto
        OggettoTesto.Cursor = Cursors.SizeAll
        '*** Attribuisco le coordinate all'oggetto
        OggettoTesto.Left = PosizioneMouse_internal.X
        ' The field's top edge is placed at the stored Y, measured from the top of PanelPagina.
        OggettoTesto.Top = PosizioneMouse_internal.Y
        '*** Aggiungo l'etichetta
        PanelPagina.Controls.Add(OggettoTesto)

        '*** Attribuisco valori iniziali
        AttribuisciValoriInizialiOggettoTextBox(OggettoTesto)

    End Sub

    ''' <summary>
    ''' Places an OggettoTextBoxOggettoHardwareIndirizzoFornitoreAcquisto field.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareContabilitàFornitoreAcquistoIndirizzo_Click(ByVal sender As System.Object, _
                                                          ByVal e As System.EventArgs) _
                                                          Handles MenuElementoOggettoHardwareContabilitàFornitoreAcquistoIndirizzo.Click

        Dim OggettoTesto As OggettoTextBoxOggettoHardwareIndirizzoFornitoreAcquisto

        OggettoTesto = New OggettoTextBoxOggettoHardwareIndirizzoFornitoreAcquisto
        OggettoTesto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        ' The modified flag is a single shared field, so this handler and every other one raise
        ' the same flag rather than a per-field one.
        SwPaginaModificata_internal = True
        '*** Abilito lo spostamento
        AddHandler OggettoTesto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler OggettoTesto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler OggettoTesto.MouseUp, AddressOf OggettoGrafico_MouseUp
        '*** Attribuisco cursore all'oggetto
        OggettoTesto.Cursor = Cursors.SizeAll
        '*** Attribuisco le coordinate all'oggetto
        OggettoTesto.Left = PosizioneMouse_internal.X
        ' Coordinates are set on the control, not on PanelPagina, so the panel's own layout is
        ' unaffected.
        OggettoTesto.Top = PosizioneMouse_internal.Y
        '*** Aggiungo l'etichetta
        PanelPagina.Controls.Add(OggettoTesto)

        '*** Attribuisco valori iniziali
        AttribuisciValoriInizialiOggettoTextBox(OggettoTesto)

    End Sub

    ''' <summary>
    ''' Places an OggettoTextBoxOggettoHardwareTelefonoFornitoreAcquisto field using the standard
    ''' steps.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareContabilitàFornitoreAcquistoTelefono_Click(ByVal sender As System.Object, _
                                                          ByVal e As System.EventArgs) _
                                                          Handles MenuElementoOggettoHardwareContabilitàFornitoreAcquistoTelefono.Click

        Dim OggettoTesto As OggettoTextBoxOggettoHardwareTelefonoFornitoreAcquisto

        OggettoTesto = New OggettoTextBoxOggettoHardwareTelefonoFornitoreAcquisto
        OggettoTesto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        ' After this line the page is marked modified even if the user immediately drags the new
        ' field back off the visible area.
        SwPaginaModificata_internal = True
        '*** Abilito lo spostamento
        AddHandler OggettoTesto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler OggettoTesto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler OggettoTesto.MouseUp, AddressOf OggettoGrafico_MouseUp
        '*** Attribuisco cursore all'oggetto
        OggettoTesto.Cursor = Cursors.SizeAll
        '*** Attribuisco le coordinate all'oggetto
        OggettoTesto.Left = PosizioneMouse_internal.X
        ' The same stored point is reused by every handler until something else updates it, which
        ' is why repeated placements coincide.
        OggettoTesto.Top = PosizioneMouse_internal.Y
        '*** Aggiungo l'etichetta
        PanelPagina.Controls.Add(OggettoTesto)

        '*** Attribuisco valori iniziali
        AttribuisciValoriInizialiOggettoTextBox(OggettoTesto)

    End Sub

    ''' <summary>
    ''' Places an OggettoTextBoxOggettoHardwareEmailFornitoreAcquisto field.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareContabilitàFornitoreAcquistoEmail_Click(ByVal sender As System.Object, _
                                                          ByVal e As System.EventArgs) _
                                                          Handles MenuElementoOggettoHardwareContabilitàFornitoreAcquistoEmail.Click

        Dim OggettoTesto As OggettoTextBoxOggettoHardwareEmailFornitoreAcquisto

        OggettoTesto = New OggettoTextBoxOggettoHardwareEmailFornitoreAcquisto
        OggettoTesto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        ' The flag is set unconditionally; this handler has no path that adds a control without
        ' setting it.
        SwPaginaModificata_internal = True
        '*** Abilito lo spostamento
        AddHandler OggettoTesto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler OggettoTesto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler OggettoTesto.MouseUp, AddressOf OggettoGrafico_MouseUp
        '*** Attribuisco cursore all'oggetto
        OggettoTesto.Cursor = Cursors.SizeAll
        '*** Attribuisco le coordinate all'oggetto
        OggettoTesto.Left = PosizioneMouse_internal.X
        ' Position is the last property set before the control enters the panel.
        OggettoTesto.Top = PosizioneMouse_internal.Y
        '*** Aggiungo l'etichetta
        PanelPagina.Controls.Add(OggettoTesto)

        '*** Attribuisco valori iniziali
        AttribuisciValoriInizialiOggettoTextBox(OggettoTesto)

    End Sub

    ''' <summary>
    ''' Places an OggettoTextBoxOggettoHardwareSitoWebFornitoreAcquisto field.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareContabilitàFornitoreAcquistoSitoWeb_Click(ByVal sender As System.Object, _
                                                          ByVal e As System.EventArgs) _
                                                          Handles MenuElementoOggettoHardwareContabilitàFornitoreAcquistoSitoWeb.Click

        Dim OggettoTesto As OggettoTextBoxOggettoHardwareSitoWebFornitoreAcquisto

        ' Like its siblings, the control gets its meaning from its class alone; the arguments
        ' passed to InizializzaOggetto are the shared ones.
        OggettoTesto = New OggettoTextBoxOggettoHardwareSitoWebFornitoreAcquisto
        OggettoTesto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        SwPaginaModificata_internal = True
        '*** Abilito lo spostamento
        AddHandler OggettoTesto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler OggettoTesto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler OggettoTesto.MouseUp, AddressOf OggettoGrafico_MouseUp
        '*** Attribuisco cursore all'oggetto
        OggettoTesto.Cursor = Cursors.SizeAll
        '*** Attribuisco le coordinate all'oggetto
        OggettoTesto.Left = PosizioneMouse_internal.X
        ' Both coordinates are plain integer pixel values copied from the stored Point structure.
        OggettoTesto.Top = PosizioneMouse_internal.Y
        '*** Aggiungo l'etichetta
        PanelPagina.Controls.Add(OggettoTesto)

        '*** Attribuisco valori iniziali
        AttribuisciValoriInizialiOggettoTextBox(OggettoTesto)

    End Sub

    ''' <summary>
    ''' Places an OggettoTextBoxOggettoHardwareNoteFornitoreAcquisto field, the last of the supplier
    ''' group.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareContabilitàFornitoreAcquistoNote_Click(ByVal sender As System.Object, _
                                                          ByVal e As System.EventArgs) _
                                                          Handles MenuElementoOggettoHardwareContabilitàFornitoreAcquistoNote.Click

        Dim OggettoTesto As OggettoTextBoxOggettoHardwareNoteFornitoreAcquisto

        OggettoTesto = New OggettoTextBoxOggettoHardwareNoteFornitoreAcquisto
        OggettoTesto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        ' Same flag, same order as the other supplier handlers: after initialization, before any
        ' layout.
        SwPaginaModificata_internal = True
        '*** Abilito lo spostamento
        AddHandler OggettoTesto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler OggettoTesto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler OggettoTesto.MouseUp, AddressOf OggettoGrafico_MouseUp
        '*** Attribuisco cursore all'oggetto
        OggettoTesto.Cursor = Cursors.SizeAll
        '*** Attribuisco le coordinate all'oggetto
        OggettoTesto.Left = PosizioneMouse_internal.X
        ' If PosizioneMouse_internal lies beyond the panel's size, the field is still added there
        ' and may start outside the visible area.
        OggettoTesto.Top = PosizioneMouse_internal.Y
        '*** Aggiungo l'etichetta
        PanelPagina.Controls.Add(OggettoTesto)

        '*** Attribuisco valori iniziali
        AttribuisciValoriInizialiOggettoTextBox(OggettoTesto)

    End Sub

    ''' <summary>
    ''' Places an OggettoTextBoxOggettoHardwareDescrizioneCentroCosto field, first of three
    ''' cost-centre levels handled by identical code.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareCentriDiCostoPrimoLivello_Click(ByVal sender As System.Object, _
                                                          ByVal e As System.EventArgs) _
                                                          Handles MenuElementoOggettoHardwareCentriDiCostoPrimoLivello.Click

        Dim OggettoTesto As OggettoTextBoxOggettoHardwareDescrizioneCentroCosto

        ' Each of the three cost-centre levels has its own class, so the level shown is fixed by
        ' which class is built here.
        OggettoTesto = New OggettoTextBoxOggettoHardwareDescrizioneCentroCosto
        OggettoTesto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        SwPaginaModificata_internal = True
        '*** Abilito lo spostamento
        AddHandler OggettoTesto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler OggettoTesto.MouseMove, AddressOf OggettoGrafico_MouseMove
        ' The drag wiring is the same for each cost-centre level.
        AddHandler OggettoTesto.MouseUp, AddressOf OggettoGrafico_MouseUp
        '*** Attribuisco cursore all'oggetto
        OggettoTesto.Cursor = Cursors.SizeAll
        '*** Attribuisco le coordinate all'oggetto
        OggettoTesto.Left = PosizioneMouse_internal.X
        ' Placement is at the stored point, with no offset between levels.
        OggettoTesto.Top = PosizioneMouse_internal.Y
        '*** Aggiungo l'etichetta
        PanelPagina.Controls.Add(OggettoTesto)

        '*** Attribuisco valori iniziali
        AttribuisciValoriInizialiOggettoTextBox(OggettoTesto)

    End Sub

    ''' <summary>
    ''' Places an OggettoTextBoxOggettoHardwareDescrizioneCentroSubCosto field, the second
    ''' cost-centre level.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareCentriDiCostoSecondoLivello_Click(ByVal sender As System.Object, _
                                                          ByVal e As System.EventArgs) _
                                                          Handles MenuElementoOggettoHardwareCentriDiCostoSecondoLivello.Click

        Dim OggettoTesto As OggettoTextBoxOggettoHardwareDescrizioneCentroSubCosto

        ' Only the class differs from the first-level handler.
        OggettoTesto = New OggettoTextBoxOggettoHardwareDescrizioneCentroSubCosto
        OggettoTesto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        SwPaginaModificata_internal = True
        '*** Abilito lo spostamento
        AddHandler OggettoTesto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler OggettoTesto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler OggettoTesto.MouseUp, AddressOf OggettoGrafico_MouseUp
        '*** Attribuisco cursore all'oggetto
        OggettoTesto.Cursor = Cursors.SizeAll
        '*** Attribuisco le coordinate all'oggetto
        OggettoTesto.Left = PosizioneMouse_internal.X
        ' Placing the first and second levels from the same stored point puts them one over the
        ' other until dragged apart.
        OggettoTesto.Top = PosizioneMouse_internal.Y
        '*** Aggiungo l'etichetta
        PanelPagina.Controls.Add(OggettoTesto)

        '*** Attribuisco valori iniziali
        AttribuisciValoriInizialiOggettoTextBox(OggettoTesto)

    End Sub

    ''' <summary>
    ''' Places an OggettoTextBoxOggettoHardwareDescrizioneCentroSubSubCosto field, the third
    ''' cost-centre level.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareCentriDiCostoTerzoLivello_Click(ByVal sender As System.Object, _
                                                          ByVal e As System.EventArgs) _
                                                          Handles MenuElementoOggettoHardwareCentriDiCostoTerzoLivello.Click

        Dim OggettoTesto As OggettoTextBoxOggettoHardwareDescrizioneCentroSubSubCosto

        ' Only the class differs from the other two levels.
        OggettoTesto = New OggettoTextBoxOggettoHardwareDescrizioneCentroSubSubCosto
        OggettoTesto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        SwPaginaModificata_internal = True
        '*** Abilito lo spostamento
        AddHandler OggettoTesto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler OggettoTesto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler OggettoTesto.MouseUp, AddressOf OggettoGrafico_MouseUp
        '*** Attribuisco cursore all'oggetto
        OggettoTesto.Cursor = Cursors.SizeAll
        '*** Attribuisco le coordinate all'oggetto
        OggettoTesto.Left = PosizioneMouse_internal.X
        ' The field starts at the stored point like every other text field.
        OggettoTesto.Top = PosizioneMouse_internal.Y
        '*** Aggiungo l'etichetta
        PanelPagina.Controls.Add(OggettoTesto)

        '*** Attribuisco valori iniziali
        AttribuisciValoriInizialiOggettoTextBox(OggettoTesto)

    End Sub

    ''' <summary>
    ''' Places an OggettoTextBoxOggettoHardwareDescrizioneTipoHardware field, one of the
    ''' hardware-model fields.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareModelloTipoHardware_Click(ByVal sender As System.Object, _
                                                          ByVal e As System.EventArgs) _
                                                          Handles MenuElementoOggettoHardwareModelloTipoHardware.Click

        Dim OggettoTesto As OggettoTextBoxOggettoHardwareDescrizioneTipoHardware

        ' The hardware-model text fields use the same construction and initialization as the
        ' others.
        OggettoTesto = New OggettoTextBoxOggettoHardwareDescrizioneTipoHardware
        OggettoTesto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        SwPaginaModificata_internal = True
        '*** Abilito lo spostamento
        AddHandler OggettoTesto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler OggettoTesto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler OggettoTesto.MouseUp, AddressOf OggettoGrafico_MouseUp
        '*** Attribuisco cursore all'oggetto
        OggettoTesto.Cursor = Cursors.SizeAll
        '*** Attribuisco le coordinate all'oggetto
        OggettoTesto.Left = PosizioneMouse_internal.X
        ' The field's top-left corner lands on the stored point.
        OggettoTesto.Top = PosizioneMouse_internal.Y
        '*** Aggiungo l'etichetta
        PanelPagina.Controls.Add(OggettoTesto)

        '*** Attribuisco valori iniziali
        AttribuisciValoriInizialiOggettoTextBox(OggettoTesto)

    End Sub

    ''' <summary>
    ''' Places an OggettoTextBoxOggettoHardwareDescrizioneProduttoreHardware field, the second
    ''' hardware-model text field.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareModelloProduttoreHardware_Click(ByVal sender As System.Object, _
                                                          ByVal e As System.EventArgs) _
                                                          Handles MenuElementoOggettoHardwareModelloProduttoreHardware.Click

        Dim OggettoTesto As OggettoTextBoxOggettoHardwareDescrizioneProduttoreHardware

        ' Constructed and initialized like the type field above it.
        OggettoTesto = New OggettoTextBoxOggettoHardwareDescrizioneProduttoreHardware
        OggettoTesto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        SwPaginaModificata_internal = True
        '*** Abilito lo spostamento
        AddHandler OggettoTesto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler OggettoTesto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler OggettoTesto.MouseUp, AddressOf OggettoGrafico_MouseUp
        '*** Attribuisco cursore all'oggetto
        OggettoTesto.Cursor = Cursors.SizeAll
        '*** Attribuisco le coordinate all'oggetto
        OggettoTesto.Left = PosizioneMouse_internal.X
        ' Starting position comes from the stored point.
        OggettoTesto.Top = PosizioneMouse_internal.Y
        '*** Aggiungo l'etichetta
        PanelPagina.Controls.Add(OggettoTesto)

        '*** Attribuisco valori iniziali
        AttribuisciValoriInizialiOggettoTextBox(OggettoTesto)

    End Sub

    ''' <summary>
    ''' Places the icon field, which departs from the text-field pattern: it gets a fixed size and
    ''' no AttribuisciValoriInizialiOggettoTextBox call.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareModelloImmagineOggetto_Click(ByVal sender As System.Object, _
                                                          ByVal e As System.EventArgs) _
                                                          Handles MenuElementoOggettoHardwareModelloImmagineOggetto.Click

        Dim OggettoImmagine As OggettoImmagineOggettoHardwareIconaOggettoHardware

        OggettoImmagine = New OggettoImmagineOggettoHardwareIconaOggettoHardware
        ' Initialized with the same shared values as the text fields, even though it is an image
        ' object.
        OggettoImmagine.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        SwPaginaModificata_internal = True
        '*** Abilito lo spostamento
        AddHandler OggettoImmagine.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler OggettoImmagine.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler OggettoImmagine.MouseUp, AddressOf OggettoGrafico_MouseUp
        '*** Attribuisco cursore all'oggetto
        OggettoImmagine.Cursor = Cursors.SizeAll
        ' Width and Height are fixed at 16 pixels, so the icon starts as a 16 by 16 square
        ' whatever the grid height, unlike the tables, whose height follows
        ' AltezzaGriglia_internal.
        OggettoImmagine.Width = 16
        OggettoImmagine.Height = 16
        '*** Attribuisco le coordinate all'oggetto
        OggettoImmagine.Left = PosizioneMouse_internal.X
        ' After the add below, the handler ends; size, position and cursor are the only values set
        ' here, so everything else is whatever the class and InizializzaOggetto gave it.
        OggettoImmagine.Top = PosizioneMouse_internal.Y
        '*** Aggiungo l'etichetta
        PanelPagina.Controls.Add(OggettoImmagine)

    End Sub

    ''' <summary>
    ''' Places an OggettoTextBoxOggettoHardwareNote field; unlike the supplier notes field, it is
    ''' bound to its own menu item and class.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareNote_Click(ByVal sender As System.Object, _
                                                      ByVal e As System.EventArgs) _
                                                      Handles MenuElementoOggettoHardwareNote.Click

        Dim OggettoTesto As OggettoTextBoxOggettoHardwareNote

        ' A separate class from OggettoTextBoxOggettoHardwareNoteFornitoreAcquisto, so the two
        ' notes fields are independent controls.
        OggettoTesto = New OggettoTextBoxOggettoHardwareNote
        OggettoTesto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        SwPaginaModificata_internal = True
        '*** Abilito lo spostamento
        AddHandler OggettoTesto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler OggettoTesto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler OggettoTesto.MouseUp, AddressOf OggettoGrafico_MouseUp
        '*** Attribuisco cursore all'oggetto
        OggettoTesto.Cursor = Cursors.SizeAll
        '*** Attribuisco le coordinate all'oggetto
        OggettoTesto.Left = PosizioneMouse_internal.X
        ' Placed at the stored point like the other text fields.
        OggettoTesto.Top = PosizioneMouse_internal.Y
        '*** Aggiungo l'etichetta
        PanelPagina.Controls.Add(OggettoTesto)

        '*** Attribuisco valori iniziali
        AttribuisciValoriInizialiOggettoTextBox(OggettoTesto)

    End Sub

    ''' <summary>
    ''' Places an OggettoTextBoxOggettoHardwareSistemaOperativo field, the first of four
    ''' operating-system fields that share identical steps.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareSoftwareSistemaOperativo_Click(ByVal sender As System.Object, _
                                                          ByVal e As System.EventArgs) _
                                                          Handles MenuElementoOggettoHardwareSoftwareSistemaOperativo.Click

        Dim OggettoTesto As OggettoTextBoxOggettoHardwareSistemaOperativo

        ' Only the class differs among the four operating-system handlers.
        OggettoTesto = New OggettoTextBoxOggettoHardwareSistemaOperativo
        OggettoTesto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        SwPaginaModificata_internal = True
        '*** Abilito lo spostamento
        AddHandler OggettoTesto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler OggettoTesto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler OggettoTesto.MouseUp, AddressOf OggettoGrafico_MouseUp
        '*** Attribuisco cursore all'oggetto
        OggettoTesto.Cursor = Cursors.SizeAll
        '*** Attribuisco le coordinate all'oggetto
        OggettoTesto.Left = PosizioneMouse_internal.X
        ' The field's top edge follows the stored Y.
        OggettoTesto.Top = PosizioneMouse_internal.Y
        '*** Aggiungo l'etichetta
        PanelPagina.Controls.Add(OggettoTesto)

        '*** Attribuisco valori iniziali
        AttribuisciValoriInizialiOggettoTextBox(OggettoTesto)

    End Sub

    ''' <summary>
    ''' Places an OggettoTextBoxOggettoHardwareVersioneSistemaOperativo field.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareSoftwareVersione_Click(ByVal sender As System.Object, _
                                                          ByVal e As System.EventArgs) _
                                                          Handles MenuElementoOggettoHardwareSoftwareVersione.Click

        Dim OggettoTesto As OggettoTextBoxOggettoHardwareVersioneSistemaOperativo

        ' Built and initialized exactly like the operating-system field.
        OggettoTesto = New OggettoTextBoxOggettoHardwareVersioneSistemaOperativo
        OggettoTesto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        SwPaginaModificata_internal = True
        '*** Abilito lo spostamento
        AddHandler OggettoTesto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler OggettoTesto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler OggettoTesto.MouseUp, AddressOf OggettoGrafico_MouseUp
        '*** Attribuisco cursore all'oggetto
        OggettoTesto.Cursor = Cursors.SizeAll
        '*** Attribuisco le coordinate all'oggetto
        OggettoTesto.Left = PosizioneMouse_internal.X
        ' Same stored point as every other placement.
        OggettoTesto.Top = PosizioneMouse_internal.Y
        '*** Aggiungo l'etichetta
        PanelPagina.Controls.Add(OggettoTesto)

        '*** Attribuisco valori iniziali
        AttribuisciValoriInizialiOggettoTextBox(OggettoTesto)

    End Sub

    ''' <summary>
    ''' Places an OggettoTextBoxOggettoHardwareServicePackSistemaOperativo field.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareSoftwareServicePack_Click(ByVal sender As System.Object, _
                                                          ByVal e As System.EventArgs) _
                                                          Handles MenuElementoOggettoHardwareSoftwareServicePack.Click

        Dim OggettoTesto As OggettoTextBoxOggettoHardwareServicePackSistemaOperativo

        ' Only the class differs from the previous handler.
        OggettoTesto = New OggettoTextBoxOggettoHardwareServicePackSistemaOperativo
        OggettoTesto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        SwPaginaModificata_internal = True
        '*** Abilito lo spostamento
        AddHandler OggettoTesto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler OggettoTesto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler OggettoTesto.MouseUp, AddressOf OggettoGrafico_MouseUp
        '*** Attribuisco cursore all'oggetto
        OggettoTesto.Cursor = Cursors.SizeAll
        '*** Attribuisco le coordinate all'oggetto
        OggettoTesto.Left = PosizioneMouse_internal.X
        ' Starting position comes from the stored point.
        OggettoTesto.Top = PosizioneMouse_internal.Y
        '*** Aggiungo l'etichetta
        PanelPagina.Controls.Add(OggettoTesto)

        '*** Attribuisco valori iniziali
        AttribuisciValoriInizialiOggettoTextBox(OggettoTesto)

    End Sub

    ''' <summary>
    ''' Places an OggettoTextBoxOggettoHardwareLinguaSistemaOperativo field, the last of the
    ''' operating-system group.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareSoftwareLingua_Click(ByVal sender As System.Object, _
                                                          ByVal e As System.EventArgs) _
                                                          Handles MenuElementoOggettoHardwareSoftwareLingua.Click

        Dim OggettoTesto As OggettoTextBoxOggettoHardwareLinguaSistemaOperativo

        ' Constructed and initialized like its siblings.
        OggettoTesto = New OggettoTextBoxOggettoHardwareLinguaSistemaOperativo
        OggettoTesto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        SwPaginaModificata_internal = True
        '*** Abilito lo spostamento
        AddHandler OggettoTesto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler OggettoTesto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler OggettoTesto.MouseUp, AddressOf OggettoGrafico_MouseUp
        '*** Attribuisco cursore all'oggetto
        OggettoTesto.Cursor = Cursors.SizeAll
        '*** Attribuisco le coordinate all'oggetto
        OggettoTesto.Left = PosizioneMouse_internal.X
        ' Placed at the stored point before the add.
        OggettoTesto.Top = PosizioneMouse_internal.Y
        '*** Aggiungo l'etichetta
        PanelPagina.Controls.Add(OggettoTesto)

        '*** Attribuisco valori iniziali
        AttribuisciValoriInizialiOggettoTextBox(OggettoTesto)

    End Sub

    ''' <summary>
    ''' Places the one-column software table, which gets an explicit size, a border and a single row
    ''' setting before the usual initial values.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareSoftwareApplicazioniUnaColonna_Click(ByVal sender As System.Object, _
                                                          ByVal e As System.EventArgs) _
                                                          Handles MenuElementoOggettoHardwareSoftwareApplicazioniUnaColonna.Click

        Dim OggettoImmagine As OggettoTabellaOggettoHardwareComponentiSoftware

        ' Here the flag is set before the table is even constructed, so it is already True if the
        ' constructor or InizializzaOggetto throws; the text-field handlers set it only after
        ' initialization.
        SwPaginaModificata_internal = True
        OggettoImmagine = New OggettoTabellaOggettoHardwareComponentiSoftware
        OggettoImmagine.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        '*** Abilito lo spostamento 
        AddHandler OggettoImmagine.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler OggettoImmagine.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler OggettoImmagine.MouseUp, AddressOf OggettoGrafico_MouseUp
        '*** Attribuisco cursore all'oggetto
        OggettoImmagine.Cursor = Cursors.SizeAll
        ' The starting width is a fixed 150 pixels regardless of grid size.
        OggettoImmagine.Width = 150
        ' The height is two grid units; with AltezzaGriglia_internal at 12 the table starts 24
        ' pixels tall.
        OggettoImmagine.Height = AltezzaGriglia_internal * 2
        OggettoImmagine.Border = True
        ' RigheElemento is set to 1 only in this handler; the two-column handler does not assign
        ' it.
        OggettoImmagine.RigheElemento = 1
        '*** Attribuisco le coordinate all'oggetto
        OggettoImmagine.Left = PosizioneMouse_internal.X
        ' The table is positioned at the stored point like the text fields.
        OggettoImmagine.Top = PosizioneMouse_internal.Y
        '*** Aggiungo l'etichetta
        PanelPagina.Controls.Add(OggettoImmagine)

        '*** Attribuisco valori iniziali
        AttribuisciValoriInizialiOggettoTextBox(OggettoImmagine)

    End Sub

    ''' <summary>
    ''' Places the two-column software table with the same size and border as the one-column table.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareSoftwareApplicazioniDueColonne_Click(ByVal sender As System.Object, _
                                                          ByVal e As System.EventArgs) _
                                                          Handles MenuElementoOggettoHardwareSoftwareApplicazioniDueColonne.Click

        Dim OggettoImmagine As OggettoTabellaOggettoHardwareComponentiSoftwareDueColonne

        OggettoImmagine = New OggettoTabellaOggettoHardwareComponentiSoftwareDueColonne
        ' The flag is set between construction and InizializzaOggetto, so an exception from the
        ' constructor leaves it unchanged but one from initialization does not.
        SwPaginaModificata_internal = True
        OggettoImmagine.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        '*** Abilito lo spostamento 
        AddHandler OggettoImmagine.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler OggettoImmagine.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler OggettoImmagine.MouseUp, AddressOf OggettoGrafico_MouseUp
        '*** Attribuisco cursore all'oggetto
        OggettoImmagine.Cursor = Cursors.SizeAll
        OggettoImmagine.Width = 150
        ' The same two-grid-unit height as the one-column table, so both start equally tall.
        OggettoImmagine.Height = AltezzaGriglia_internal * 2
        ' No RigheElemento assignment follows, so this table keeps whatever value its own class
        ' gives that property.
        OggettoImmagine.Border = True
        '*** Attribuisco le coordinate all'oggetto
        OggettoImmagine.Left = PosizioneMouse_internal.X
        ' Positioned at the stored point; initial values are applied after the add, as for the
        ' one-column table.
        OggettoImmagine.Top = PosizioneMouse_internal.Y
        '*** Aggiungo l'etichetta
        PanelPagina.Controls.Add(OggettoImmagine)

        '*** Attribuisco valori iniziali
        AttribuisciValoriInizialiOggettoTextBox(OggettoImmagine)

    End Sub

#End Region

End Class
