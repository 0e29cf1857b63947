' Places data-field elements on a print page being designed: each menu click creates one element
' of a fixed class, prepares it and drops it onto PanelPagina at the stored mouse point. Every
' handler reads VersioneDataBase_internal and TipoModulo_internal to initialise the element and
' PosizioneMouse_internal to place it, the object list also reads AltezzaGriglia_internal, and
' every handler sets SwPaginaModificata_internal. After placement, the element's mouse events go
' to the shared OggettoGrafico handlers attached to it. Text and table elements then pass through
' AttribuisciValoriInizialiOggettoTextBox, while the two picture elements skip it. Within each
' handler the order is initialise, flag, wire, cursor, size where set, position, attach and, where
' used, apply initial values.
Imports LANLERIX.ModuliComuni.CLS_ColoriLog
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text

Partial Public Class ComposizionePaginaDiStampaDesignMode
    Inherits System.Windows.Forms.UserControl


    ''' <summary>
    ''' Each menu handler below follows this pattern for one field. Each click adds a new element,
    ''' even when the same field is already on the page.
    ''' </summary>
    Private Sub MenuElementoServizioEnterpriseProprietarioPosizioneRoom_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuElementoServizioEnterpriseProprietarioPosizioneRoom.Click
        ' The class created here decides which element lands on the page, not the menu item's
        ' name. The handler never reads sender or e, so the only link between the item and the
        ' class is the Handles clause together with this New.
        Dim Oggetto As New OggettoTextBoxServizioEnterpriseProprietarioDescrizioneRoom

        ' Initialisation comes first: the element receives the page's database version and module
        ' type before it is wired or positioned.
        Oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")

        ' The page is flagged as changed before the element is wired and attached. If a later step
        ' throws, the flag stays set even though no element was added.
        SwPaginaModificata_internal = True
        ' Every element type is wired to these same three handlers. They get the element only as
        ' sender, so they must work for every type placed here.
        AddHandler Oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler Oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler Oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp

        ' The cursor belongs to the element, so the four-way move arrow appears only while the
        ' pointer is over a placed element and not over bare areas of PanelPagina.
        Oggetto.Cursor = Cursors.SizeAll
        ' The stored point is used as given: it is not snapped to AltezzaGriglia_internal and not
        ' clamped to PanelPagina. An element can therefore start partly outside the page.
        Oggetto.Left = PosizioneMouse_internal.X
        ' Left and Top are relative to the parent control, here PanelPagina. A stored point of
        ' (120, 45) puts the element's corner 120 pixels right of and 45 pixels below the panel's
        ' top-left.
        Oggetto.Top = PosizioneMouse_internal.Y
        ' Left and Top are set before the element is added, so it first appears at the mouse point
        ' rather than at 0,0.
        PanelPagina.Controls.Add(Oggetto)
        ' Runs after the element is on PanelPagina, so the initial values are applied to an
        ' element that already has its parent.
        AttribuisciValoriInizialiOggettoTextBox(Oggetto)
    End Sub


    ''' <summary>
    ''' Places an OggettoTextBoxPostazioneManagerPrefisso with the same steps as the room handler. A
    ''' Handles clause needs its menu item declared WithEvents in this class, so renaming or
    ''' removing that field breaks this clause at compile time.
    ''' </summary>
    Private Sub MenuElementoPostazioneManagerPrefisso_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuElementoPostazioneManagerPrefisso.Click
        Dim Oggetto As New OggettoTextBoxPostazioneManagerPrefisso

        ' InizializzaOggetto runs before the flag is set. If it throws, the page stays unflagged
        ' and the element, never wired or attached, is simply dropped along with the local
        ' variable.
        Oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")

        SwPaginaModificata_internal = True
        AddHandler Oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler Oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler Oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp

        Oggetto.Cursor = Cursors.SizeAll
        Oggetto.Left = PosizioneMouse_internal.X
        Oggetto.Top = PosizioneMouse_internal.Y
        ' Controls.Add appends the element to the end of PanelPagina's collection, which in
        ' Windows Forms is the back of the z-order. Where the new element overlaps earlier ones,
        ' it is drawn beneath them.
        PanelPagina.Controls.Add(Oggetto)
        AttribuisciValoriInizialiOggettoTextBox(Oggetto)

    End Sub

    ''' <summary>
    ''' Places an OggettoTextBoxPostazioneManagerDescrizione. Each handler here is its own copy of
    ''' the sequence with no shared helper, so a change to the steps has to be made in every handler
    ''' to keep them consistent.
    ''' </summary>
    Private Sub MenuElementoPostazioneManagerDescrizione_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuElementoPostazioneManagerDescrizione.Click
        Dim Oggetto As New OggettoTextBoxPostazioneManagerDescrizione

        Oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")

        SwPaginaModificata_internal = True
        ' These subscriptions are made once, on an element that was just created. Running
        ' AddHandler again on the same element would make each handler fire twice per mouse event
        ' and double every drag step.
        AddHandler Oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler Oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler Oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp

        Oggetto.Cursor = Cursors.SizeAll
        Oggetto.Left = PosizioneMouse_internal.X
        Oggetto.Top = PosizioneMouse_internal.Y
        PanelPagina.Controls.Add(Oggetto)
        ' If this call throws, the element is already on PanelPagina and already wired, so it
        ' stays on the page without its initial values.
        AttribuisciValoriInizialiOggettoTextBox(Oggetto)

    End Sub

    ''' <summary>
    ''' Places an OggettoTextBoxPostazioneManagerRuolo. Clicking the item twice without the stored
    ''' point changing puts two Ruolo elements at exactly the same spot, the newer one behind the
    ''' older, so only one appears visible.
    ''' </summary>
    Private Sub MenuElementoPostazioneManagerRuolo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuElementoPostazioneManagerRuolo.Click
        Dim Oggetto As New OggettoTextBoxPostazioneManagerRuolo

        Oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")

        SwPaginaModificata_internal = True
        AddHandler Oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler Oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler Oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp

        Oggetto.Cursor = Cursors.SizeAll
        Oggetto.Left = PosizioneMouse_internal.X
        Oggetto.Top = PosizioneMouse_internal.Y
        ' After End Sub the local Oggetto is gone, so PanelPagina.Controls is the only reference
        ' this handler leaves to the new element.
        PanelPagina.Controls.Add(Oggetto)
        AttribuisciValoriInizialiOggettoTextBox(Oggetto)

    End Sub

    ''' <summary>
    ''' No size and no initial values are set here, so the picture keeps its own defaults.
    ''' </summary>
    Private Sub MenuElementoPostazioneManagerImmagine_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuElementoPostazioneManagerImmagine.Click
        ' Builds OggettoImmaginePostazioneManagerImmagineUtente. Initialisation still runs for
        ' this picture element, so it receives the database version and module type like every
        ' text field, even though no initial text values follow.
        Dim Oggetto As New OggettoImmaginePostazioneManagerImmagineUtente

        Oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")

        SwPaginaModificata_internal = True
        AddHandler Oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler Oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler Oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp

        Oggetto.Cursor = Cursors.SizeAll
        Oggetto.Left = PosizioneMouse_internal.X
        ' Only the corner is set here, so the far edges of the picture sit at its default width
        ' and height from the stored point.
        Oggetto.Top = PosizioneMouse_internal.Y
        ' Picture and icon elements skip AttribuisciValoriInizialiOggettoTextBox. Only text and
        ' table elements get those initial values.
        PanelPagina.Controls.Add(Oggetto)

    End Sub

    ''' <summary>
    ''' The Tipo item creates OggettoTextBoxPostazioneManagerDescrizioneTipo, which is a text
    ''' element. Unlike the two picture items, it goes through the initial-values call after being
    ''' attached.
    ''' </summary>
    Private Sub MenuElementoPostazioneManagerTipo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuElementoPostazioneManagerTipo.Click
        Dim Oggetto As New OggettoTextBoxPostazioneManagerDescrizioneTipo

        Oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")

        SwPaginaModificata_internal = True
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
    ''' Places OggettoImmaginePostazioneManagerIconaPostazione, the second of the two picture
    ''' elements. It follows the picture handler's order exactly, except that a fixed size is set
    ''' before positioning, and it also gets no initial-values call.
    ''' </summary>
    Private Sub MenuElementoPostazioneManagerIcona_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuElementoPostazioneManagerIcona.Click
        Dim Oggetto As New OggettoImmaginePostazioneManagerIconaPostazione

        Oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")

        SwPaginaModificata_internal = True
        AddHandler Oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler Oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler Oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp

        Oggetto.Cursor = Cursors.SizeAll
        ' The icon is fixed at 16 by 16 pixels here. The picture element keeps whatever size it
        ' has by default.
        Oggetto.Width = 16
        Oggetto.Height = 16
        ' With the stored point at (300, 200), the icon covers x from 300 to 315 and y from 200 to
        ' 215, since a width of 16 spans 16 pixels starting at Left.
        Oggetto.Left = PosizioneMouse_internal.X
        Oggetto.Top = PosizioneMouse_internal.Y
        ' This is the icon's last step, so the 16 by 16 size set above is the size the element has
        ' when it first appears on the page.
        PanelPagina.Controls.Add(Oggetto)

    End Sub

    ''' <summary>
    ''' The associated-user item creates OggettoTextBoxPostazioneManagerUtenteDominioAssociato. The
    ''' menu and class names differ, so find the element type through this New rather than through
    ''' the menu name.
    ''' </summary>
    Private Sub MenuElementoPostazioneManagerUtenteAssociato_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuElementoPostazioneManagerUtenteAssociato.Click
        Dim Oggetto As New OggettoTextBoxPostazioneManagerUtenteDominioAssociato

        Oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")

        ' The flag is set even when the same field already sits on the page, since no handler here
        ' inspects PanelPagina.Controls before adding.
        SwPaginaModificata_internal = True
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
    ''' Places OggettoTextBoxPostazioneManagerTelefono. Each of the six phone items, Telefono,
    ''' Telefono2, TelefonoMobile, TelefonoFax, TelefonoAbitazione and TelefonoAbitazione2, creates
    ''' a distinct class, so every number is a separate element, placed on its own.
    ''' </summary>
    Private Sub MenuElementoPostazioneManagerTelefono_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuElementoPostazioneManagerTelefono.Click
        Dim Oggetto As New OggettoTextBoxPostazioneManagerTelefono

        Oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")

        SwPaginaModificata_internal = True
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
    ''' Places OggettoTextBoxPostazioneManagerTelefono2. Nothing ties it to a Telefono element
    ''' already on the page, and either can be placed without the other.
    ''' </summary>
    Private Sub MenuElementoPostazioneManagerTelefono2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuElementoPostazioneManagerTelefono2.Click
        Dim Oggetto As New OggettoTextBoxPostazioneManagerTelefono2

        Oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")

        SwPaginaModificata_internal = True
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
    ''' Places OggettoTextBoxPostazioneManagerTelefonoMobile. Its position depends on
    ''' PosizioneMouse_internal at the moment of the click, so whatever last wrote that field
    ''' decides where the element lands.
    ''' </summary>
    Private Sub MenuElementoPostazioneManagerTelefonoMobile_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuElementoPostazioneManagerTelefonoMobile.Click
        Dim Oggetto As New OggettoTextBoxPostazioneManagerTelefonoMobile

        Oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")

        SwPaginaModificata_internal = True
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
    ''' Places OggettoTextBoxPostazioneManagerTelefonoFax. The handlers here only ever set
    ''' SwPaginaModificata_internal to True and never clear it, so one placement is enough to leave
    ''' the page marked as changed.
    ''' </summary>
    Private Sub MenuElementoPostazioneManagerTelefonoFax_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuElementoPostazioneManagerTelefonoFax.Click
        Dim Oggetto As New OggettoTextBoxPostazioneManagerTelefonoFax

        Oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")

        SwPaginaModificata_internal = True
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
    ''' Places OggettoTextBoxPostazioneManagerTelefonoAbitazione. The stored point is taken as-is,
    ''' so a point of (-10, 5) would start the element 10 pixels past PanelPagina's left edge, with
    ''' part of it hidden.
    ''' </summary>
    Private Sub MenuElementoPostazioneManagerTelefonoAbitazione_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuElementoPostazioneManagerTelefonoAbitazione.Click
        Dim Oggetto As New OggettoTextBoxPostazioneManagerTelefonoAbitazione

        Oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")

        SwPaginaModificata_internal = True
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
    ''' Places OggettoTextBoxPostazioneManagerTelefonoAbitazione2. It is a separate class from the
    ''' Abitazione element, so it comes only from this menu item and never from clicking the
    ''' Abitazione item twice.
    ''' </summary>
    Private Sub MenuElementoPostazioneManagerTelefonoAbitazione2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuElementoPostazioneManagerTelefonoAbitazione2.Click
        Dim Oggetto As New OggettoTextBoxPostazioneManagerTelefonoAbitazione2

        Oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")

        SwPaginaModificata_internal = True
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
    ''' Places OggettoTextBoxPostazioneManagerEMail. No size is set here, so the element starts at
    ''' whatever size its class and AttribuisciValoriInizialiOggettoTextBox leave it.
    ''' </summary>
    Private Sub MenuElementoPostazioneManagerEMail_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuElementoPostazioneManagerEMail.Click
        Dim Oggetto As New OggettoTextBoxPostazioneManagerEMail

        Oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")

        SwPaginaModificata_internal = True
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
    ''' Places OggettoTextBoxPostazioneManagerDipartimento. The grid height plays no part for text
    ''' fields; only the object-list handler reads AltezzaGriglia_internal.
    ''' </summary>
    Private Sub MenuElementoPostazioneManagerDipartimento_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuElementoPostazioneManagerDipartimento.Click
        Dim Oggetto As New OggettoTextBoxPostazioneManagerDipartimento

        Oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")

        SwPaginaModificata_internal = True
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
    ''' Places OggettoTextBoxPostazioneManagerMatricolaAziendale. The page is marked changed before
    ''' the element is attached, so the flag is already set by the time
    ''' AttribuisciValoriInizialiOggettoTextBox runs on it.
    ''' </summary>
    Private Sub MenuElementoPostazioneManagerMatricolaAziendale_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuElementoPostazioneManagerMatricolaAziendale.Click
        Dim Oggetto As New OggettoTextBoxPostazioneManagerMatricolaAziendale

        Oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")

        SwPaginaModificata_internal = True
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
    ''' Places OggettoTextBoxPostazioneManagerNote. It is a different class from the NoteFlag1 and
    ''' NoteFlag2 elements placed by the flag handlers below, so each notes item yields its own
    ''' element type.
    ''' </summary>
    Private Sub MenuElementoPostazioneManagerNote_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuElementoPostazioneManagerNote.Click
        Dim Oggetto As New OggettoTextBoxPostazioneManagerNote

        Oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")

        SwPaginaModificata_internal = True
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
    ''' Unlike the text fields, the list gets an explicit width, a height tied to the grid, and a
    ''' border before it is attached.
    ''' </summary>
    Private Sub MenuElementoPostazioneManagerListaOggetti_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuElementoPostazioneManagerListaOggetti.Click
        ' OggettoTabellaPostazioneManagerListaOggetti is the only table element created in this
        ' file, and the only element whose starting size depends on page state.
        Dim Oggetto As New OggettoTabellaPostazioneManagerListaOggetti

        Oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")

        SwPaginaModificata_internal = True

        AddHandler Oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler Oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler Oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp

        Oggetto.Cursor = Cursors.SizeAll
        ' The width is a fixed 150 pixels and does not follow AltezzaGriglia_internal, unlike the
        ' height below. A grid change alters only the starting height of lists placed afterwards.
        Oggetto.Width = 150
        ' Starts two grid rows tall, so with AltezzaGriglia_internal at 20 the list is 150 by 40
        ' pixels. A grid height of 0 gives a zero-height list, which has no area to catch the
        ' mouse for dragging.
        Oggetto.Height = AltezzaGriglia_internal * 2
        ' Only the object list is given a border when placed.
        Oggetto.Border = True
        ' Sizing and the border come before positioning and attaching, so the list is first laid
        ' out on PanelPagina with its final starting size.
        Oggetto.Left = PosizioneMouse_internal.X
        Oggetto.Top = PosizioneMouse_internal.Y
        ' With AltezzaGriglia_internal at 25 and the stored point at (40, 60), the list added here
        ' spans x from 40 to 189 and y from 60 to 109.
        PanelPagina.Controls.Add(Oggetto)
        ' The table is passed to the text-box routine as well. Any change to that routine's
        ' parameter type must keep it accepting this element too.
        AttribuisciValoriInizialiOggettoTextBox(Oggetto)

    End Sub

    ''' <summary>
    ''' The first-level cost-centre item creates
    ''' OggettoTextBoxPostazioneManagerDescrizioneCentroCosto. The second and third levels below use
    ''' the SubCosto and SubSubCosto classes, so each level is its own element type.
    ''' </summary>
    Private Sub MenuElementoPostazioneManagerCentriDiCostoPrimoLivello_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuElementoPostazioneManagerCentriDiCostoPrimoLivello.Click
        Dim Oggetto As New OggettoTextBoxPostazioneManagerDescrizioneCentroCosto

        Oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")

        SwPaginaModificata_internal = True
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
    ''' Places OggettoTextBoxPostazioneManagerDescrizioneCentroSubCosto for the second level.
    ''' Nothing here requires a first-level element to be on the page, so any level can be placed
    ''' alone.
    ''' </summary>
    Private Sub MenuElementoPostazioneManagerCentriDiCostoSecondoLivello_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuElementoPostazioneManagerCentriDiCostoSecondoLivello.Click
        Dim Oggetto As New OggettoTextBoxPostazioneManagerDescrizioneCentroSubCosto

        Oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")

        SwPaginaModificata_internal = True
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
    ''' Places OggettoTextBoxPostazioneManagerDescrizioneCentroSubSubCosto for the third level, with
    ''' the same sequence and the same three mouse handlers as the other two levels.
    ''' </summary>
    Private Sub MenuElementoPostazioneManagerCentriDiCostoTerzoLivello_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuElementoPostazioneManagerCentriDiCostoTerzoLivello.Click
        Dim Oggetto As New OggettoTextBoxPostazioneManagerDescrizioneCentroSubSubCosto

        Oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")

        SwPaginaModificata_internal = True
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
    ''' Places OggettoTextBoxPostazioneManagerDescrizioneFlag1. The flag number is carried only by
    ''' the class created, so the Flag1, Flag2 and Flag3 handlers differ in nothing else.
    ''' </summary>
    Private Sub MenuElementoPostazioneManagerFlagFlag1Descrizione_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuElementoPostazioneManagerFlagFlag1Descrizione.Click
        Dim Oggetto As New OggettoTextBoxPostazioneManagerDescrizioneFlag1

        Oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")

        SwPaginaModificata_internal = True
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
    ''' Places OggettoTextBoxPostazioneManagerNoteFlag1, separate from the Flag1 description
    ''' element. A page can therefore hold either one, both, or several copies of each.
    ''' </summary>
    Private Sub MenuElementoPostazioneManagerFlagFlag1Note_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuElementoPostazioneManagerFlagFlag1Note.Click
        Dim Oggetto As New OggettoTextBoxPostazioneManagerNoteFlag1

        Oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")

        SwPaginaModificata_internal = True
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
    ''' Places OggettoTextBoxPostazioneManagerDescrizioneFlag2. Because each handler is bound by its
    ''' own Handles clause, this one runs only for its own menu item and never for the Flag1 items.
    ''' </summary>
    Private Sub MenuElementoPostazioneManagerFlagFlag2Descrizione_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuElementoPostazioneManagerFlagFlag2Descrizione.Click
        Dim Oggetto As New OggettoTextBoxPostazioneManagerDescrizioneFlag2

        Oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")

        SwPaginaModificata_internal = True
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
    ''' Places OggettoTextBoxPostazioneManagerNoteFlag2. If the stored point is reused, this element
    ''' lands exactly on top of anything placed there before, and is drawn behind it.
    ''' </summary>
    Private Sub MenuElementoPostazioneManagerFlagFlag2Note_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuElementoPostazioneManagerFlagFlag2Note.Click
        Dim Oggetto As New OggettoTextBoxPostazioneManagerNoteFlag2

        Oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")

        SwPaginaModificata_internal = True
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
    ''' Places OggettoTextBoxPostazioneManagerDescrizioneFlag3, the last field in this file, using
    ''' the same text-field sequence as the handlers above it.
    ''' </summary>
    Private Sub MenuElementoPostazioneManagerFlagFlag3Descrizione_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuElementoPostazioneManagerFlagFlag3Descrizione.Click
        Dim Oggetto As New OggettoTextBoxPostazioneManagerDescrizioneFlag3

        Oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")

        SwPaginaModificata_internal = True
        AddHandler Oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler Oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler Oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp

        Oggetto.Cursor = Cursors.SizeAll
        Oggetto.Left = PosizioneMouse_internal.X
        Oggetto.Top = PosizioneMouse_internal.Y
        PanelPagina.Controls.Add(Oggetto)
        AttribuisciValoriInizialiOggettoTextBox(Oggetto)

    End Sub

End Class
