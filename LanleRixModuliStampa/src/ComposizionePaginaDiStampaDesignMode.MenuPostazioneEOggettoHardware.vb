' Adds new elements to a print-page designer through context-menu clicks, one handler per kind of
' field: workstation data, cost-centre levels, flag descriptions and notes, the organisation
' description, and hardware-object data. Every handler follows the same order of steps. It creates
' a specific control and initialises it with the database version and module type held by the
' designer. It then raises SwPaginaModificata_internal, wires the control to the shared
' OggettoGrafico_MouseDown/MouseMove/MouseUp handlers, places it at PosizioneMouse_internal and
' adds it to PanelPagina. Text and table elements are then given their defaults through
' AttribuisciValoriInizialiOggettoTextBox, while the workstation icon and the hardware QR code are
' not.
Imports System.Drawing
Imports System.Windows.Forms
Imports LanleRix.IconeHardware
Imports LanleRix.ModuliComuni.Database
Imports LanleRix.ModuliComuni.Elementi
Imports LanleRix.ModuliStampa.Database
Imports LanleRix.ModuliStampa.ImageControls
Imports LanleRix.ModuliStampa.Utility
Imports QRCoder
Partial Public Class ComposizionePaginaDiStampaDesignMode
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Adds the workstation type description as a text element. The steps here are the template
    ''' every other text handler in this file repeats, so a change to this sequence (for example a
    ''' new handler to wire or a new default) has to be copied into each of them to keep the
    ''' elements behaving alike.
    ''' </summary>
    Private Sub MenuElementoPostazioneTipo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuElementoPostazioneTipo.Click

        'AGGIUNGO L'OGGETTO DINAMICAMENTE SUL DESIGN
        Dim oggetto As New OggettoTextBoxPostazioneDescrizioneTipo
        ' Initialisation runs before any other property is touched, using the version and module
        ' type stored in VersioneDataBase_internal and TipoModulo_internal, so the new element is
        ' set up for the same database version and module as the page being edited.
        oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        ' The page is marked as changed as soon as the element exists, before it is even placed,
        ' so any click on these menu items leaves the designer's modified flag set to True.
        SwPaginaModificata_internal = True
        ' The same three mouse handlers are attached to every element this file creates. That
        ' keeps mouse handling uniform across element kinds, and leaving one of the three out
        ' would give an element only part of that behaviour.
        AddHandler oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp
        ' SizeAll is the four-way move cursor, shown whenever the pointer is over the new element.
        oggetto.Cursor = System.Windows.Forms.Cursors.SizeAll
        ' The element's top-left corner is taken from the point held in PosizioneMouse_internal at
        ' the moment of the click. For example, a stored point of (120, 48) gives Left = 120 and
        ' Top = 48.
        oggetto.Left = PosizioneMouse_internal.X
        oggetto.Top = PosizioneMouse_internal.Y
        ' Adding to PanelPagina makes the element a child of the page panel, so Left and Top are
        ' measured from the panel's client area: (120, 48) sits 120 pixels from its left edge and
        ' 48 from its top. The default-value helper that follows runs only after this, on a
        ' control that already has its parent.
        PanelPagina.Controls.Add(oggetto)

        'Adesso attribuisco i valori di default
        AttribuisciValoriInizialiOggettoTextBox(oggetto)

    End Sub

    ''' <summary>
    ''' Adds the workstation icon as an image element. Unlike the text handlers, it sets an explicit
    ''' size and skips AttribuisciValoriInizialiOggettoTextBox, so nothing beyond what the control
    ''' itself sets on initialisation is applied.
    ''' </summary>
    Private Sub MenuElementoPostazioneIcona_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuElementoPostazioneIcona.Click

        'AGGIUNGO L'OGGETTO DINAMICAMENTE SUL DESIGN
        Dim oggetto As New OggettoImmaginePostazioneIconaPostazione
        oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        SwPaginaModificata_internal = True
        AddHandler oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp
        oggetto.Cursor = System.Windows.Forms.Cursors.SizeAll
        ' The icon is fixed at 16 by 16 pixels, width and height both set before placement.
        oggetto.Width = 16
        oggetto.Height = 16
        oggetto.Left = PosizioneMouse_internal.X
        oggetto.Top = PosizioneMouse_internal.Y
        PanelPagina.Controls.Add(oggetto)

    End Sub

    ''' <summary>
    ''' Adds the domain user associated with the workstation as a text element, following the same
    ''' sequence as the type description, defaults included.
    ''' </summary>
    Private Sub MenuElementoPostazioneUtenteAssociato_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuElementoPostazioneUtenteAssociato.Click

        'AGGIUNGO L'OGGETTO DINAMICAMENTE SUL DESIGN
        Dim oggetto As New OggettoTextBoxPostazioneUtenteDominioAssociato
        ' Same version and module type as every other element, so all elements on one page share
        ' one configuration.
        oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        SwPaginaModificata_internal = True
        AddHandler oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp
        oggetto.Cursor = System.Windows.Forms.Cursors.SizeAll
        ' Placement again reads PosizioneMouse_internal directly, so the element appears where the
        ' stored point is, not at the panel's origin.
        oggetto.Left = PosizioneMouse_internal.X
        oggetto.Top = PosizioneMouse_internal.Y
        PanelPagina.Controls.Add(oggetto)

        'Adesso attribuisco i valori di default
        AttribuisciValoriInizialiOggettoTextBox(oggetto)

    End Sub

    ''' <summary>
    ''' Adds the workstation telephone as a text element. Apart from the control class, this handler
    ''' is identical to the other text handlers.
    ''' </summary>
    Private Sub MenuElementoPostazioneTelefono_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuElementoPostazioneTelefono.Click

        'AGGIUNGO L'OGGETTO DINAMICAMENTE SUL DESIGN
        Dim oggetto As New OggettoTextBoxPostazioneTelefono
        ' Initialisation precedes the modified flag and the handler wiring here as everywhere in
        ' this file.
        oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        SwPaginaModificata_internal = True
        AddHandler oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp
        oggetto.Cursor = System.Windows.Forms.Cursors.SizeAll
        oggetto.Left = PosizioneMouse_internal.X
        oggetto.Top = PosizioneMouse_internal.Y
        PanelPagina.Controls.Add(oggetto)

        'Adesso attribuisco i valori di default
        AttribuisciValoriInizialiOggettoTextBox(oggetto)

    End Sub

    ''' <summary>
    ''' Adds the second telephone field. It uses its own control class,
    ''' OggettoTextBoxPostazioneTelefono2, so it can be placed independently of the first number.
    ''' </summary>
    Private Sub MenuElementoPostazioneTelefono2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuElementoPostazioneTelefono2.Click

        'AGGIUNGO L'OGGETTO DINAMICAMENTE SUL DESIGN
        Dim oggetto As New OggettoTextBoxPostazioneTelefono2
        oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        SwPaginaModificata_internal = True
        AddHandler oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp
        oggetto.Cursor = System.Windows.Forms.Cursors.SizeAll
        oggetto.Left = PosizioneMouse_internal.X
        oggetto.Top = PosizioneMouse_internal.Y
        ' As with every text element, the control is added to the panel before its default values
        ' are assigned.
        PanelPagina.Controls.Add(oggetto)

        'Adesso attribuisco i valori di default
        AttribuisciValoriInizialiOggettoTextBox(oggetto)

    End Sub

    ''' <summary>
    ''' Adds the mobile telephone field, built the same way as the other telephone elements.
    ''' </summary>
    Private Sub MenuElementoPostazioneTelefonoMobile_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuElementoPostazioneTelefonoMobile.Click

        'AGGIUNGO L'OGGETTO DINAMICAMENTE SUL DESIGN
        Dim oggetto As New OggettoTextBoxPostazioneTelefonoMobile
        ' The third argument is the same empty string passed by every handler in this file.
        oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        SwPaginaModificata_internal = True
        AddHandler oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp
        oggetto.Cursor = System.Windows.Forms.Cursors.SizeAll
        oggetto.Left = PosizioneMouse_internal.X
        oggetto.Top = PosizioneMouse_internal.Y
        PanelPagina.Controls.Add(oggetto)

        'Adesso attribuisco i valori di default
        AttribuisciValoriInizialiOggettoTextBox(oggetto)

    End Sub

    ''' <summary>
    ''' Adds the fax number field as a text element, through the same steps.
    ''' </summary>
    Private Sub MenuElementoPostazioneTelefonoFax_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuElementoPostazioneTelefonoFax.Click

        'AGGIUNGO L'OGGETTO DINAMICAMENTE SUL DESIGN
        Dim oggetto As New OggettoTextBoxPostazioneTelefonoFax
        oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        SwPaginaModificata_internal = True
        AddHandler oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp
        oggetto.Cursor = System.Windows.Forms.Cursors.SizeAll
        oggetto.Left = PosizioneMouse_internal.X
        oggetto.Top = PosizioneMouse_internal.Y
        ' Once added, the element receives the shared mouse handlers' events, because they were
        ' attached before this line.
        PanelPagina.Controls.Add(oggetto)

        'Adesso attribuisco i valori di default
        AttribuisciValoriInizialiOggettoTextBox(oggetto)

    End Sub

    ''' <summary>
    ''' Adds the home telephone field as a text element.
    ''' </summary>
    Private Sub MenuElementoPostazioneTelefonoAbitazione_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuElementoPostazioneTelefonoAbitazione.Click

        'AGGIUNGO L'OGGETTO DINAMICAMENTE SUL DESIGN
        Dim oggetto As New OggettoTextBoxPostazioneTelefonoAbitazione
        oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        SwPaginaModificata_internal = True
        AddHandler oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp
        oggetto.Cursor = System.Windows.Forms.Cursors.SizeAll
        oggetto.Left = PosizioneMouse_internal.X
        ' Left was set just above and Top here, both from the same stored point, so the element
        ' keeps its corner exactly at that point.
        oggetto.Top = PosizioneMouse_internal.Y
        PanelPagina.Controls.Add(oggetto)

        'Adesso attribuisco i valori di default
        AttribuisciValoriInizialiOggettoTextBox(oggetto)

    End Sub

    ''' <summary>
    ''' Adds the second home telephone field, with its own control class distinct from the first.
    ''' </summary>
    Private Sub MenuElementoPostazioneTelefonoAbitazione2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuElementoPostazioneTelefonoAbitazione2.Click

        'AGGIUNGO L'OGGETTO DINAMICAMENTE SUL DESIGN
        Dim oggetto As New OggettoTextBoxPostazioneTelefonoAbitazione2
        oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        SwPaginaModificata_internal = True
        AddHandler oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp
        oggetto.Cursor = System.Windows.Forms.Cursors.SizeAll
        oggetto.Left = PosizioneMouse_internal.X
        oggetto.Top = PosizioneMouse_internal.Y
        PanelPagina.Controls.Add(oggetto)

        'Adesso attribuisco i valori di default
        AttribuisciValoriInizialiOggettoTextBox(oggetto)

    End Sub

    ''' <summary>
    ''' Adds the workstation e-mail field as a text element, same sequence and defaults as the
    ''' others.
    ''' </summary>
    Private Sub MenuElementoPostazioneEMail_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuElementoPostazioneEMail.Click

        'AGGIUNGO L'OGGETTO DINAMICAMENTE SUL DESIGN
        Dim oggetto As New OggettoTextBoxPostazioneEMail
        oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        SwPaginaModificata_internal = True
        AddHandler oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp
        ' The move cursor is set before the element is added, so it is already in place the first
        ' time the element is shown.
        oggetto.Cursor = System.Windows.Forms.Cursors.SizeAll
        oggetto.Left = PosizioneMouse_internal.X
        oggetto.Top = PosizioneMouse_internal.Y
        PanelPagina.Controls.Add(oggetto)

        'Adesso attribuisco i valori di default
        AttribuisciValoriInizialiOggettoTextBox(oggetto)

    End Sub

    ''' <summary>
    ''' Adds the department field as a text element.
    ''' </summary>
    Private Sub MenuElementoPostazioneDipartimento_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuElementoPostazioneDipartimento.Click

        'AGGIUNGO L'OGGETTO DINAMICAMENTE SUL DESIGN
        Dim oggetto As New OggettoTextBoxPostazioneDipartimento
        oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        SwPaginaModificata_internal = True
        AddHandler oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp
        oggetto.Cursor = System.Windows.Forms.Cursors.SizeAll
        oggetto.Left = PosizioneMouse_internal.X
        oggetto.Top = PosizioneMouse_internal.Y
        PanelPagina.Controls.Add(oggetto)

        'Adesso attribuisco i valori di default
        AttribuisciValoriInizialiOggettoTextBox(oggetto)

    End Sub

    ''' <summary>
    ''' Adds the company staff-number field as a text element.
    ''' </summary>
    Private Sub MenuElementoPostazioneMatricolaAziendale_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuElementoPostazioneMatricolaAziendale.Click

        'AGGIUNGO L'OGGETTO DINAMICAMENTE SUL DESIGN
        Dim oggetto As New OggettoTextBoxPostazioneMatricolaAziendale
        oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        SwPaginaModificata_internal = True
        AddHandler oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp
        oggetto.Cursor = System.Windows.Forms.Cursors.SizeAll
        oggetto.Left = PosizioneMouse_internal.X
        oggetto.Top = PosizioneMouse_internal.Y
        PanelPagina.Controls.Add(oggetto)

        'Adesso attribuisco i valori di default
        AttribuisciValoriInizialiOggettoTextBox(oggetto)

    End Sub

    ''' <summary>
    ''' Adds the workstation notes field as a text element. No size is set here, so its width and
    ''' height are whatever the control and the default-value helper leave.
    ''' </summary>
    Private Sub MenuElementoPostazioneNote_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuElementoPostazioneNote.Click

        'AGGIUNGO L'OGGETTO DINAMICAMENTE SUL DESIGN
        Dim oggetto As New OggettoTextBoxPostazioneNote
        oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        SwPaginaModificata_internal = True
        AddHandler oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp
        oggetto.Cursor = System.Windows.Forms.Cursors.SizeAll
        oggetto.Left = PosizioneMouse_internal.X
        oggetto.Top = PosizioneMouse_internal.Y
        PanelPagina.Controls.Add(oggetto)

        'Adesso attribuisco i valori di default
        AttribuisciValoriInizialiOggettoTextBox(oggetto)

    End Sub

    ''' <summary>
    ''' Adds the workstation object list as a table element. It is the only element in this file
    ''' that gets both an explicit size and a border, yet it still goes through
    ''' AttribuisciValoriInizialiOggettoTextBox like the text elements.
    ''' </summary>
    Private Sub MenuElementoPostazioneListaOggetti_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuElementoPostazioneListaOggetti.Click

        'AGGIUNGO L'OGGETTO DINAMICAMENTE SUL DESIGN
        Dim oggetto As New OggettoTabellaPostazioneListaOggetti
        oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        SwPaginaModificata_internal = True
        AddHandler oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp
        oggetto.Cursor = System.Windows.Forms.Cursors.SizeAll
        ' Initial width is a fixed 150 pixels.
        oggetto.Width = 150
        ' Height follows the designer's grid: twice AltezzaGriglia_internal. With a grid height of
        ' 12 the table starts 24 pixels tall, two grid steps; changing the grid changes the
        ' starting height of every new table.
        oggetto.Height = AltezzaGriglia_internal * 2
        ' Border is switched on before the table is added, so the frame is visible from the first
        ' time it is shown.
        oggetto.Border = True
        oggetto.Left = PosizioneMouse_internal.X
        oggetto.Top = PosizioneMouse_internal.Y
        PanelPagina.Controls.Add(oggetto)

        'Adesso attribuisco i valori di default
        AttribuisciValoriInizialiOggettoTextBox(oggetto)

    End Sub

    ''' <summary>
    ''' Adds the first-level cost-centre description. The three cost-centre handlers differ only in
    ''' the control class they create.
    ''' </summary>
    Private Sub MenuElementoPostazioneCentriDiCostoPrimoLivello_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuElementoPostazioneCentriDiCostoPrimoLivello.Click

        'AGGIUNGO L'OGGETTO DINAMICAMENTE SUL DESIGN
        Dim oggetto As New OggettoTextBoxPostazioneDescrizioneCentroCosto
        ' The same initialisation as the other elements; which cost-centre level is shown depends
        ' only on the class instantiated above.
        oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        SwPaginaModificata_internal = True
        AddHandler oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp
        oggetto.Cursor = System.Windows.Forms.Cursors.SizeAll
        oggetto.Left = PosizioneMouse_internal.X
        oggetto.Top = PosizioneMouse_internal.Y
        PanelPagina.Controls.Add(oggetto)

        'Adesso attribuisco i valori di default
        AttribuisciValoriInizialiOggettoTextBox(oggetto)

    End Sub

    ''' <summary>
    ''' Adds the second-level cost-centre description, built through the same sequence as the first
    ''' level.
    ''' </summary>
    Private Sub MenuElementoPostazioneCentriDiCostoSecondoLivello_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuElementoPostazioneCentriDiCostoSecondoLivello.Click

        'AGGIUNGO L'OGGETTO DINAMICAMENTE SUL DESIGN
        Dim oggetto As New OggettoTextBoxPostazioneDescrizioneCentroSubCosto
        oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        SwPaginaModificata_internal = True
        AddHandler oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp
        oggetto.Cursor = System.Windows.Forms.Cursors.SizeAll
        oggetto.Left = PosizioneMouse_internal.X
        oggetto.Top = PosizioneMouse_internal.Y
        PanelPagina.Controls.Add(oggetto)

        'Adesso attribuisco i valori di default
        AttribuisciValoriInizialiOggettoTextBox(oggetto)

    End Sub

    ''' <summary>
    ''' Adds the third-level cost-centre description, the last of the three levels.
    ''' </summary>
    Private Sub MenuElementoPostazioneCentriDiCostoTerzoLivello_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuElementoPostazioneCentriDiCostoTerzoLivello.Click

        'AGGIUNGO L'OGGETTO DINAMICAMENTE SUL DESIGN
        Dim oggetto As New OggettoTextBoxPostazioneDescrizioneCentroSubSubCosto
        oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        SwPaginaModificata_internal = True
        AddHandler oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp
        oggetto.Cursor = System.Windows.Forms.Cursors.SizeAll
        oggetto.Left = PosizioneMouse_internal.X
        oggetto.Top = PosizioneMouse_internal.Y
        PanelPagina.Controls.Add(oggetto)

        'Adesso attribuisco i valori di default
        AttribuisciValoriInizialiOggettoTextBox(oggetto)

    End Sub

    ''' <summary>
    ''' Adds the description of the first workstation flag. Each of the three flags has a
    ''' description handler and a notes handler, giving six handlers that differ only in their
    ''' control class.
    ''' </summary>
    Private Sub MenuElementoPostazioneFlagFlag1Descrizione_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuElementoPostazioneFlagFlag1Descrizione.Click

        'AGGIUNGO L'OGGETTO DINAMICAMENTE SUL DESIGN
        Dim oggetto As New OggettoTextBoxPostazioneDescrizioneFlag1
        oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        SwPaginaModificata_internal = True
        AddHandler oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp
        oggetto.Cursor = System.Windows.Forms.Cursors.SizeAll
        oggetto.Left = PosizioneMouse_internal.X
        oggetto.Top = PosizioneMouse_internal.Y
        PanelPagina.Controls.Add(oggetto)

        'Adesso attribuisco i valori di default
        AttribuisciValoriInizialiOggettoTextBox(oggetto)

    End Sub

    ''' <summary>
    ''' Adds the notes of the first workstation flag as a separate text element, independent of the
    ''' flag's description.
    ''' </summary>
    Private Sub MenuElementoPostazioneFlagFlag1Note_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuElementoPostazioneFlagFlag1Note.Click

        'AGGIUNGO L'OGGETTO DINAMICAMENTE SUL DESIGN
        Dim oggetto As New OggettoTextBoxPostazioneNoteFlag1
        oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        SwPaginaModificata_internal = True
        AddHandler oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp
        oggetto.Cursor = System.Windows.Forms.Cursors.SizeAll
        oggetto.Left = PosizioneMouse_internal.X
        oggetto.Top = PosizioneMouse_internal.Y
        PanelPagina.Controls.Add(oggetto)

        'Adesso attribuisco i valori di default
        AttribuisciValoriInizialiOggettoTextBox(oggetto)

    End Sub

    ''' <summary>
    ''' Adds the description of the second workstation flag.
    ''' </summary>
    Private Sub MenuElementoPostazioneFlagFlag2Descrizione_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuElementoPostazioneFlagFlag2Descrizione.Click

        'AGGIUNGO L'OGGETTO DINAMICAMENTE SUL DESIGN
        Dim oggetto As New OggettoTextBoxPostazioneDescrizioneFlag2
        oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        SwPaginaModificata_internal = True
        AddHandler oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp
        oggetto.Cursor = System.Windows.Forms.Cursors.SizeAll
        oggetto.Left = PosizioneMouse_internal.X
        oggetto.Top = PosizioneMouse_internal.Y
        PanelPagina.Controls.Add(oggetto)

        'Adesso attribuisco i valori di default
        AttribuisciValoriInizialiOggettoTextBox(oggetto)

    End Sub

    ''' <summary>
    ''' Adds the notes of the second workstation flag.
    ''' </summary>
    Private Sub MenuElementoPostazioneFlagFlag2Note_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuElementoPostazioneFlagFlag2Note.Click

        'AGGIUNGO L'OGGETTO DINAMICAMENTE SUL DESIGN
        Dim oggetto As New OggettoTextBoxPostazioneNoteFlag2
        oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        SwPaginaModificata_internal = True
        AddHandler oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp
        oggetto.Cursor = System.Windows.Forms.Cursors.SizeAll
        oggetto.Left = PosizioneMouse_internal.X
        oggetto.Top = PosizioneMouse_internal.Y
        PanelPagina.Controls.Add(oggetto)

        'Adesso attribuisco i valori di default
        AttribuisciValoriInizialiOggettoTextBox(oggetto)

    End Sub

    ''' <summary>
    ''' Adds the description of the third workstation flag.
    ''' </summary>
    Private Sub MenuElementoPostazioneFlagFlag3Descrizione_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuElementoPostazioneFlagFlag3Descrizione.Click

        'AGGIUNGO L'OGGETTO DINAMICAMENTE SUL DESIGN
        Dim oggetto As New OggettoTextBoxPostazioneDescrizioneFlag3
        oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        SwPaginaModificata_internal = True
        AddHandler oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp
        oggetto.Cursor = System.Windows.Forms.Cursors.SizeAll
        oggetto.Left = PosizioneMouse_internal.X
        oggetto.Top = PosizioneMouse_internal.Y
        PanelPagina.Controls.Add(oggetto)

        'Adesso attribuisco i valori di default
        AttribuisciValoriInizialiOggettoTextBox(oggetto)

    End Sub

    ''' <summary>
    ''' Adds the notes of the third workstation flag, the last of the six flag elements.
    ''' </summary>
    Private Sub MenuElementoPostazioneFlagFlag3Note_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuElementoPostazioneFlagFlag3Note.Click

        'AGGIUNGO L'OGGETTO DINAMICAMENTE SUL DESIGN
        Dim oggetto As New OggettoTextBoxPostazioneNoteFlag3
        oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        SwPaginaModificata_internal = True
        AddHandler oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp
        oggetto.Cursor = System.Windows.Forms.Cursors.SizeAll
        oggetto.Left = PosizioneMouse_internal.X
        oggetto.Top = PosizioneMouse_internal.Y
        ' Added to the same PanelPagina as every other element, so all elements share one set of
        ' coordinates and one parent.
        PanelPagina.Controls.Add(oggetto)

        'Adesso attribuisco i valori di default
        AttribuisciValoriInizialiOggettoTextBox(oggetto)

    End Sub

    ''' <summary>
    ''' Adds the organisation description, a global field rather than a workstation field. It is
    ''' built with exactly the same steps and defaults as the workstation text elements.
    ''' </summary>
    Private Sub MenuElementoGlobaleDescrizioneOrganizzazione_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuElementoGlobaleDescrizioneOrganizzazione.Click

        'AGGIUNGO L'OGGETTO DINAMICAMENTE SUL DESIGN
        Dim oggetto As New OggettoTextBoxGlobaleDescrizioneOrganizzazione
        oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        SwPaginaModificata_internal = True
        AddHandler oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp
        oggetto.Cursor = System.Windows.Forms.Cursors.SizeAll
        oggetto.Left = PosizioneMouse_internal.X
        oggetto.Top = PosizioneMouse_internal.Y
        PanelPagina.Controls.Add(oggetto)

        'Adesso attribuisco i valori di default
        AttribuisciValoriInizialiOggettoTextBox(oggetto)

    End Sub

    ''' <summary>
    ''' Adds the hardware object's description as a text element. The hardware handlers reuse the
    ''' workstation pattern unchanged.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareDescrizione_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuElementoOggettoHardwareDescrizione.Click

        'AGGIUNGO L'OGGETTO DINAMICAMENTE SUL DESIGN
        Dim oggetto As New OggettoTextBoxOggettoHardwareDescrizioneHardware
        oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        SwPaginaModificata_internal = True
        AddHandler oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp
        oggetto.Cursor = System.Windows.Forms.Cursors.SizeAll
        oggetto.Left = PosizioneMouse_internal.X
        oggetto.Top = PosizioneMouse_internal.Y
        PanelPagina.Controls.Add(oggetto)

        'Adesso attribuisco i valori di default
        AttribuisciValoriInizialiOggettoTextBox(oggetto)

    End Sub

    ''' <summary>
    ''' Adds the hardware object's extended description as a text element, with its own control
    ''' class separate from the short description.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareDescrizioneEstesa_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuElementoOggettoHardwareDescrizioneEstesa.Click

        'AGGIUNGO L'OGGETTO DINAMICAMENTE SUL DESIGN
        Dim oggetto As New OggettoTextBoxOggettoHardwareDescrizioneEstesa
        oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        SwPaginaModificata_internal = True
        AddHandler oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp
        oggetto.Cursor = System.Windows.Forms.Cursors.SizeAll
        oggetto.Left = PosizioneMouse_internal.X
        oggetto.Top = PosizioneMouse_internal.Y
        PanelPagina.Controls.Add(oggetto)

        'Adesso attribuisco i valori di default
        AttribuisciValoriInizialiOggettoTextBox(oggetto)

    End Sub

    ''' <summary>
    ''' Adds the hardware object's QR code as an image element. It sets no explicit size and does
    ''' not call AttribuisciValoriInizialiOggettoTextBox, so its appearance comes only from the
    ''' control's own initialisation.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareQRCode_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuElementoOggettoHardwareQRCode.Click

        ' Unlike the other handlers, this one has no explanatory comment before the control is
        ' created.
        Dim oggetto As New OggettoImmagineQRCodeOggettoHardware
        ' First initialisation, with the same version and module type as the other elements.
        oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        SwPaginaModificata_internal = True
        AddHandler oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp
        oggetto.Cursor = System.Windows.Forms.Cursors.SizeAll
        oggetto.Left = PosizioneMouse_internal.X
        oggetto.Top = PosizioneMouse_internal.Y
        ' InizializzaOggetto runs a second time here, after Left and Top have been set and with
        ' the same arguments, just before the control is added to the panel.
        oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        PanelPagina.Controls.Add(oggetto)
    End Sub

    ''' <summary>
    ''' Adds the hardware warranty start date as a text element, following the same sequence and
    ''' defaults as the other text handlers.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareAssistenzaDecorrenzaGaranzia_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuElementoOggettoHardwareAssistenzaDecorrenzaGaranzia.Click

        'AGGIUNGO L'OGGETTO DINAMICAMENTE SUL DESIGN
        Dim oggetto As New OggettoTextBoxOggettoHardwareDataDecorrenzaGaranzia
        ' The date element is initialised with the same version and module type as the rest, like
        ' every element on the page.
        oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        SwPaginaModificata_internal = True
        AddHandler oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp
        oggetto.Cursor = System.Windows.Forms.Cursors.SizeAll
        oggetto.Left = PosizioneMouse_internal.X
        oggetto.Top = PosizioneMouse_internal.Y
        PanelPagina.Controls.Add(oggetto)

        'Adesso attribuisco i valori di default
        AttribuisciValoriInizialiOggettoTextBox(oggetto)

    End Sub

End Class
