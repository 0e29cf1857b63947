' Adds hardware, network, model, telephony and flag fields to the print page being designed, one
' new object for each menu click. Every handler runs the same sequence. It builds a field object
' of one specific type and initializes it with the current database version and module type. It
' then marks the page as modified, hooks the object's mouse events to the shared OggettoGrafico_
' handlers, places it at the stored mouse position, adds it to PanelPagina and finally passes it
' to AttribuisciValoriInizialiOggettoTextBox. The handlers read VersioneDataBase_internal,
' TipoModulo_internal, PosizioneMouse_internal and AltezzaGriglia_internal, and they only ever set
' SwPaginaModificata_internal to True. The two component-table handlers also give their object a
' fixed width, a height of two grid rows and a border before placing it.
Imports LanleRix.Registry
Imports LanleRix.ImageControls
Imports LanleRix.ModuliComuni

Partial Public Class ComposizionePaginaDiStampaDesignMode
    Inherits UserControl

    '************************* altezza griglia di posizionamento *********************************


#Region "Gestione pagina"


    '************************  routine inserimento OGGETTO HARDWARE *******************************

    Private Sub MenuElementoOggettoHardwareHardwareVersioneBIOS_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareHardwareVersioneBIOS.Click

        ' A fresh instance is built on every click, so choosing this menu entry twice puts two
        ' independent BIOS-version fields on the page; nothing here looks for one that already
        ' exists.
        Dim Oggetto As New OggettoTextBoxOggettoHardwareVersioneBIOS

        ' Initialization happens before any positioning or parenting, so the object already holds
        ' the database version and module type of this control when it reaches the panel.
        Oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")

        ' The modified flag is raised before the object is added, so if a later step throws, the
        ' page still counts as changed.
        SwPaginaModificata_internal = True

        ' sottoscrive gli eventi del mouse

        AddHandler Oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        ' All three events go to the same OggettoGrafico_ handlers used by every object inserted
        ' in this file, so a change to those handlers affects every field type alike.
        AddHandler Oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler Oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp

        ' SizeAll is the four-way arrow cursor, shown whenever the pointer is over this object.
        Oggetto.Cursor = Cursors.SizeAll

        ' Left and Top are relative to the parent, and the parent becomes PanelPagina, so
        ' PosizioneMouse_internal must hold panel coordinates; for example (120, 40) puts the
        ' object's top-left corner 120 pixels right of and 40 pixels below the panel's corner.
        Oggetto.Left = PosizioneMouse_internal.X
        Oggetto.Top = PosizioneMouse_internal.Y

        ' Because the position is set before the Add, the object appears in the panel already at
        ' its place rather than first at (0, 0).
        PanelPagina.Controls.Add(Oggetto)

        ' Called last, once the object is initialized, wired, positioned and parented; moving it
        ' ahead of the Add would make it run on an object not yet inside PanelPagina.
        AttribuisciValoriInizialiOggettoTextBox(Oggetto)

    End Sub

    ''' <summary>
    ''' BIOS-date field, built with the same steps as the BIOS-version handler above; only the
    ''' constructed type differs, so any change to the insertion sequence has to be repeated in
    ''' every handler of this file.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareHardwareDataBIOS_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareHardwareDataBIOS.Click

        Dim Oggetto As New OggettoTextBoxOggettoHardwareDataBIOS

        Oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")

        SwPaginaModificata_internal = True

        ' sottoscrive gli eventi del mouse

        AddHandler Oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler Oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler Oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp

        Oggetto.Cursor = Cursors.SizeAll

        Oggetto.Left = PosizioneMouse_internal.X
        Oggetto.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(Oggetto)

        AttribuisciValoriInizialiOggettoTextBox(Oggetto)

    End Sub

    ''' <summary>
    ''' RAM field; like every text-field handler here it sets no width or height, so the object
    ''' keeps whatever size it has after construction and after
    ''' AttribuisciValoriInizialiOggettoTextBox.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareHardwareMemoriaRAM_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareHardwareMemoriaRAM.Click

        Dim Oggetto As New OggettoTextBoxOggettoHardwareRAM

        Oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")

        SwPaginaModificata_internal = True

        ' sottoscrive gli eventi del mouse

        AddHandler Oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler Oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler Oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp

        Oggetto.Cursor = Cursors.SizeAll

        Oggetto.Left = PosizioneMouse_internal.X
        Oggetto.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(Oggetto)

        AttribuisciValoriInizialiOggettoTextBox(Oggetto)

    End Sub

    ''' <summary>
    ''' Processor-model field; its starting place comes from the stored PosizioneMouse_internal, not
    ''' from anything in e, which this handler never reads.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareHardwareProcessoreModelloCPU_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareHardwareProcessoreModelloCPU.Click

        Dim Oggetto As New OggettoTextBoxOggettoHardwareModelloCPU

        Oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")

        SwPaginaModificata_internal = True

        ' sottoscrive gli eventi del mouse

        AddHandler Oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler Oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler Oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp

        Oggetto.Cursor = Cursors.SizeAll

        Oggetto.Left = PosizioneMouse_internal.X
        Oggetto.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(Oggetto)

        AttribuisciValoriInizialiOggettoTextBox(Oggetto)

    End Sub

    ''' <summary>
    ''' Processor-count field; sender and e are unused, so the result is the same however the menu
    ''' item's Click is raised, including PerformClick from code.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareHardwareProcessoreNumeroCPU_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareHardwareProcessoreNumeroCPU.Click

        Dim Oggetto As New OggettoTextBoxOggettoHardwareNumeroCPU

        Oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")

        SwPaginaModificata_internal = True

        ' sottoscrive gli eventi del mouse

        AddHandler Oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler Oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler Oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp

        Oggetto.Cursor = Cursors.SizeAll

        Oggetto.Left = PosizioneMouse_internal.X
        Oggetto.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(Oggetto)

        AttribuisciValoriInizialiOggettoTextBox(Oggetto)

    End Sub

    ''' <summary>
    ''' Core-count field; each insertion sets SwPaginaModificata_internal to True and no handler in
    ''' this file resets it, so it stays True after this click.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareHardwareProcessoreNumeroCore_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareHardwareProcessoreNumeroCore.Click

        Dim Oggetto As New OggettoTextBoxOggettoHardwareNumeroCore

        Oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")

        SwPaginaModificata_internal = True

        ' sottoscrive gli eventi del mouse

        AddHandler Oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler Oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler Oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp

        Oggetto.Cursor = Cursors.SizeAll

        Oggetto.Left = PosizioneMouse_internal.X
        Oggetto.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(Oggetto)

        AttribuisciValoriInizialiOggettoTextBox(Oggetto)

    End Sub

    ''' <summary>
    ''' Virtual-CPU count field; two inserts made without a new stored mouse position land exactly
    ''' on top of each other, since both copy the same X and Y.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareHardwareProcessoreNumeroVCPU_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareHardwareProcessoreNumeroVCPU.Click

        Dim Oggetto As New OggettoTextBoxOggettoHardwareNumeroVCPU

        Oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")

        SwPaginaModificata_internal = True

        ' sottoscrive gli eventi del mouse

        AddHandler Oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler Oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler Oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp

        Oggetto.Cursor = Cursors.SizeAll

        Oggetto.Left = PosizioneMouse_internal.X
        Oggetto.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(Oggetto)

        AttribuisciValoriInizialiOggettoTextBox(Oggetto)

    End Sub

    ''' <summary>
    ''' CPU-speed field; the link to the menu item comes from the Handles clause on the WithEvents
    ''' menu field, not from an AddHandler call.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareHardwareProcessoreVelocitàCPU_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareHardwareProcessoreVelocitàCPU.Click

        Dim Oggetto As New OggettoTextBoxOggettoHardwareVelocitàCPU

        Oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")

        SwPaginaModificata_internal = True

        ' sottoscrive gli eventi del mouse

        AddHandler Oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler Oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler Oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp

        Oggetto.Cursor = Cursors.SizeAll

        Oggetto.Left = PosizioneMouse_internal.X
        Oggetto.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(Oggetto)

        AttribuisciValoriInizialiOggettoTextBox(Oggetto)

    End Sub

    ''' <summary>
    ''' One-column component table, the first of the two table handlers; besides the common steps it
    ''' sets size and border before the object is positioned.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareHardwareComponentiUnaColonna_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareHardwareComponentiUnaColonna.Click

        Dim Oggetto As New OggettoTabellaOggettoHardwareComponentiHardware

        Oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")

        SwPaginaModificata_internal = True

        ' sottoscrive gli eventi del mouse

        AddHandler Oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler Oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler Oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp

        Oggetto.Cursor = Cursors.SizeAll

        ' The width is a fixed 150 pixels whatever the grid size; only the height follows the
        ' grid.
        Oggetto.Width = 150
        ' Two grid rows tall: with AltezzaGriglia_internal at 20 the table starts 40 high, and
        ' with a grid height of 0 it gets zero height. The product is copied into Height once, so
        ' later grid changes do not resize tables already placed.
        Oggetto.Height = AltezzaGriglia_internal * 2

        ' Border is switched on only for the two table objects; text fields keep whatever border
        ' state they have after construction.
        Oggetto.Border = True

        Oggetto.Left = PosizioneMouse_internal.X
        Oggetto.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(Oggetto)

        ' This routine receives a table object here and text-box objects elsewhere, so its
        ' parameter type must accept both kinds of field.
        AttribuisciValoriInizialiOggettoTextBox(Oggetto)

    End Sub

    ''' <summary>
    ''' Two-column component table; it matches the one-column handler step for step except for the
    ''' type, so it also starts at 150 wide and two grid rows high.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareHardwareComponentiDueColonne_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareHardwareComponentiDueColonne.Click

        Dim Oggetto As New OggettoTabellaOggettoHardwareComponentiHardwareDueColonne

        Oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")

        SwPaginaModificata_internal = True

        ' sottoscrive gli eventi del mouse

        AddHandler Oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler Oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler Oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp

        Oggetto.Cursor = Cursors.SizeAll

        Oggetto.Width = 150
        ' Same derivation as the one-column table: a grid height of 15 gives an initial height of
        ' 30.
        Oggetto.Height = AltezzaGriglia_internal * 2

        Oggetto.Border = True

        Oggetto.Left = PosizioneMouse_internal.X
        Oggetto.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(Oggetto)

        AttribuisciValoriInizialiOggettoTextBox(Oggetto)

    End Sub

    ''' <summary>
    ''' Domain or workgroup name field, the first of the network entries; it follows the text-field
    ''' sequence with no size or border set.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareReteNomeDominio_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareReteNomeDominio.Click

        Dim Oggetto As New OggettoTextBoxOggettoHardwareDominioWorkgroup

        Oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")

        SwPaginaModificata_internal = True

        ' sottoscrive gli eventi del mouse

        AddHandler Oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler Oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler Oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp

        Oggetto.Cursor = Cursors.SizeAll

        Oggetto.Left = PosizioneMouse_internal.X
        Oggetto.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(Oggetto)

        AttribuisciValoriInizialiOggettoTextBox(Oggetto)

    End Sub

    ''' <summary>
    ''' NetBIOS name field; it is initialized with VersioneDataBase_internal and TipoModulo_internal
    ''' as read at click time, and nothing here calls InizializzaOggetto again later.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareReteNomeNetBIOS_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareReteNomeNetBIOS.Click

        Dim Oggetto As New OggettoTextBoxOggettoHardwareNomeNetBIOS

        Oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")

        SwPaginaModificata_internal = True

        ' sottoscrive gli eventi del mouse

        AddHandler Oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler Oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler Oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp

        Oggetto.Cursor = Cursors.SizeAll

        Oggetto.Left = PosizioneMouse_internal.X
        Oggetto.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(Oggetto)

        AttribuisciValoriInizialiOggettoTextBox(Oggetto)

    End Sub

    ''' <summary>
    ''' MAC address field; Controls.Add appends each new object to the end of PanelPagina.Controls,
    ''' so the collection order follows the order of clicks.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareReteIndirizzoMAC_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareReteIndirizzoMAC.Click

        Dim Oggetto As New OggettoTextBoxOggettoHardwareIndirizzoMAC

        Oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")

        SwPaginaModificata_internal = True

        ' sottoscrive gli eventi del mouse

        AddHandler Oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler Oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler Oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp

        Oggetto.Cursor = Cursors.SizeAll

        Oggetto.Left = PosizioneMouse_internal.X
        Oggetto.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(Oggetto)

        AttribuisciValoriInizialiOggettoTextBox(Oggetto)

    End Sub

    ''' <summary>
    ''' IPv4 address field; because the new control is appended last, it sits lowest in the z-order,
    ''' so where it overlaps earlier objects they are drawn over it.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareReteIndirizzoIPv4_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareReteIndirizzoIPv4.Click

        Dim Oggetto As New OggettoTextBoxOggettoHardwareIndirizzoIPv4

        Oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")

        SwPaginaModificata_internal = True

        ' sottoscrive gli eventi del mouse

        AddHandler Oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler Oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler Oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp

        Oggetto.Cursor = Cursors.SizeAll

        Oggetto.Left = PosizioneMouse_internal.X
        Oggetto.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(Oggetto)

        AttribuisciValoriInizialiOggettoTextBox(Oggetto)

    End Sub

    ''' <summary>
    ''' IPv6 address field; the events are hooked on each new instance, so every object holds its
    ''' own subscription to the shared handlers.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareReteIndirizzoIPv6_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareReteIndirizzoIPv6.Click

        Dim Oggetto As New OggettoTextBoxOggettoHardwareIndirizzoIPv6

        Oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")

        SwPaginaModificata_internal = True

        ' sottoscrive gli eventi del mouse

        AddHandler Oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler Oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler Oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp

        Oggetto.Cursor = Cursors.SizeAll

        Oggetto.Left = PosizioneMouse_internal.X
        Oggetto.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(Oggetto)

        AttribuisciValoriInizialiOggettoTextBox(Oggetto)

    End Sub

    ''' <summary>
    ''' UUID field from the Assistenza menu group, built with exactly the same steps as the hardware
    ''' text fields.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareAssistenzaUUID_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareAssistenzaUUID.Click

        Dim Oggetto As New OggettoTextBoxOggettoHardwareUUID

        Oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")

        SwPaginaModificata_internal = True

        ' sottoscrive gli eventi del mouse

        AddHandler Oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler Oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler Oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp

        Oggetto.Cursor = Cursors.SizeAll

        Oggetto.Left = PosizioneMouse_internal.X
        Oggetto.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(Oggetto)

        AttribuisciValoriInizialiOggettoTextBox(Oggetto)

    End Sub

    ''' <summary>
    ''' Hardware model description field, first of the Modello group; initialization, flagging,
    ''' wiring, placement and the final setup call run in the same order as in every other handler.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareModelloModelloHardwareModello_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareModelloModelloHardwareModello.Click

        Dim Oggetto As New OggettoTextBoxOggettoHardwareDescrizioneModelloHardware

        Oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")

        SwPaginaModificata_internal = True

        ' sottoscrive gli eventi del mouse

        AddHandler Oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler Oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler Oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp

        Oggetto.Cursor = Cursors.SizeAll

        Oggetto.Left = PosizioneMouse_internal.X
        Oggetto.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(Oggetto)

        AttribuisciValoriInizialiOggettoTextBox(Oggetto)

    End Sub

    ''' <summary>
    ''' Part-number field; as with the other text fields, its final look depends on
    ''' AttribuisciValoriInizialiOggettoTextBox, since this handler sets only the cursor and
    ''' position.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareModelloModelloHardwarePartNumber_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareModelloModelloHardwarePartNumber.Click

        Dim Oggetto As New OggettoTextBoxOggettoHardwarePartNumber

        Oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")

        SwPaginaModificata_internal = True

        ' sottoscrive gli eventi del mouse

        AddHandler Oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler Oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler Oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp

        Oggetto.Cursor = Cursors.SizeAll

        Oggetto.Left = PosizioneMouse_internal.X
        Oggetto.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(Oggetto)

        AttribuisciValoriInizialiOggettoTextBox(Oggetto)

    End Sub

    ''' <summary>
    ''' Model-notes field, inserted like the other text fields with no explicit size.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareModelloModelloHardwareNote_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareModelloModelloHardwareNote.Click

        Dim Oggetto As New OggettoTextBoxOggettoHardwareNoteModello

        Oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")

        SwPaginaModificata_internal = True

        ' sottoscrive gli eventi del mouse

        AddHandler Oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler Oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler Oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp

        Oggetto.Cursor = Cursors.SizeAll

        Oggetto.Left = PosizioneMouse_internal.X
        Oggetto.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(Oggetto)

        AttribuisciValoriInizialiOggettoTextBox(Oggetto)

    End Sub

    ''' <summary>
    ''' IMEI field, first of the Fonia group; a double click on the menu entry would run this twice
    ''' and add two overlapping fields.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareFoniaIMEI_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareFoniaIMEI.Click

        Dim Oggetto As New OggettoTextBoxOggettoHardwareIMEI

        Oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")

        SwPaginaModificata_internal = True

        ' sottoscrive gli eventi del mouse

        AddHandler Oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler Oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler Oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp

        Oggetto.Cursor = Cursors.SizeAll

        Oggetto.Left = PosizioneMouse_internal.X
        Oggetto.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(Oggetto)

        AttribuisciValoriInizialiOggettoTextBox(Oggetto)

    End Sub

    ''' <summary>
    ''' Second IMEI field; a separate type from the first, built the same way.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareFoniaIMEI2_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareFoniaIMEI2.Click

        Dim Oggetto As New OggettoTextBoxOggettoHardwareIMEI2

        Oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")

        SwPaginaModificata_internal = True

        ' sottoscrive gli eventi del mouse

        AddHandler Oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler Oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler Oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp

        Oggetto.Cursor = Cursors.SizeAll

        Oggetto.Left = PosizioneMouse_internal.X
        Oggetto.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(Oggetto)

        AttribuisciValoriInizialiOggettoTextBox(Oggetto)

    End Sub

    ''' <summary>
    ''' PIN field; it follows the shared text-field insertion sequence.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareFoniaPIN_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareFoniaPIN.Click

        Dim Oggetto As New OggettoTextBoxOggettoHardwarePIN

        Oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")

        SwPaginaModificata_internal = True

        ' sottoscrive gli eventi del mouse

        AddHandler Oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler Oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler Oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp

        Oggetto.Cursor = Cursors.SizeAll

        Oggetto.Left = PosizioneMouse_internal.X
        Oggetto.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(Oggetto)

        AttribuisciValoriInizialiOggettoTextBox(Oggetto)

    End Sub

    ''' <summary>
    ''' PUK field; it follows the shared text-field insertion sequence.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareFoniaPUK_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareFoniaPUK.Click

        Dim Oggetto As New OggettoTextBoxOggettoHardwarePUK

        Oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")

        SwPaginaModificata_internal = True

        ' sottoscrive gli eventi del mouse

        AddHandler Oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler Oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler Oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp

        Oggetto.Cursor = Cursors.SizeAll

        Oggetto.Left = PosizioneMouse_internal.X
        Oggetto.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(Oggetto)

        AttribuisciValoriInizialiOggettoTextBox(Oggetto)

    End Sub

    ''' <summary>
    ''' MSISDN field; it follows the shared text-field insertion sequence.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareFoniaMSISDN_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareFoniaMSISDN.Click

        Dim Oggetto As New OggettoTextBoxOggettoHardwareMSISDN

        Oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")

        SwPaginaModificata_internal = True

        ' sottoscrive gli eventi del mouse

        AddHandler Oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler Oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler Oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp

        Oggetto.Cursor = Cursors.SizeAll

        Oggetto.Left = PosizioneMouse_internal.X
        Oggetto.Top = PosizioneMouse_internal.Y

        ' As in every handler, the object is added only after its position is set, so it never
        ' shows up at the panel's origin.
        PanelPagina.Controls.Add(Oggetto)

        AttribuisciValoriInizialiOggettoTextBox(Oggetto)

    End Sub

    ''' <summary>
    ''' Description field for the first flag.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareFlagFlag1Descrizione_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareFlagFlag1Descrizione.Click

        Dim Oggetto As New OggettoTextBoxOggettoHardwareDescrizioneFlag1Hardware

        Oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")

        SwPaginaModificata_internal = True

        ' sottoscrive gli eventi del mouse

        AddHandler Oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler Oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler Oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp

        Oggetto.Cursor = Cursors.SizeAll

        Oggetto.Left = PosizioneMouse_internal.X
        Oggetto.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(Oggetto)

        AttribuisciValoriInizialiOggettoTextBox(Oggetto)

    End Sub

    ''' <summary>
    ''' Notes field for the first flag.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareFlagFlag1Note_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareFlagFlag1Note.Click

        Dim Oggetto As New OggettoTextBoxOggettoHardwareNoteFlag1Hardware

        Oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")

        SwPaginaModificata_internal = True

        ' sottoscrive gli eventi del mouse

        AddHandler Oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler Oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler Oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp

        Oggetto.Cursor = Cursors.SizeAll

        Oggetto.Left = PosizioneMouse_internal.X
        Oggetto.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(Oggetto)

        AttribuisciValoriInizialiOggettoTextBox(Oggetto)

    End Sub

    ''' <summary>
    ''' Description field for the second flag; it is built exactly like the first flag's
    ''' description.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareFlagFlag2Descrizione_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareFlagFlag2Descrizione.Click

        Dim Oggetto As New OggettoTextBoxOggettoHardwareDescrizioneFlag2Hardware

        Oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")

        SwPaginaModificata_internal = True

        ' sottoscrive gli eventi del mouse

        AddHandler Oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler Oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler Oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp

        Oggetto.Cursor = Cursors.SizeAll

        Oggetto.Left = PosizioneMouse_internal.X
        Oggetto.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(Oggetto)

        ' The last step again, after the object is already a child of PanelPagina.
        AttribuisciValoriInizialiOggettoTextBox(Oggetto)

    End Sub


#End Region


End Class
