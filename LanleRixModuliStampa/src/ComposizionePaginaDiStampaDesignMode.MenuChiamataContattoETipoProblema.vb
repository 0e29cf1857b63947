' Builds print-layout fields on PanelPagina in design mode, one menu Click handler per data item:
' Chiamata contact details, flag pairs, cost-centre levels, location, TipoProblema and the problem
' title and notes. Every handler runs the same fixed steps: create the field object, call
' InizializzaOggetto with the database version, module type and a tag, set
' SwPaginaModificata_internal, and attach the shared OggettoGrafico mouse handlers. It then sets
' the SizeAll cursor, places the field at PosizioneMouse_internal, adds it to PanelPagina and
' finally calls AttribuisciValoriInizialiOggettoTextBox. The handlers keep no state of their own;
' they read the shared VersioneDataBase_internal, TipoModulo_internal, PosizioneMouse_internal and
' AltezzaGriglia_internal and write only the page-changed flag. Only the object-list table gets an
' explicit size and border, and only the problem title and problem note fields pass an empty tag.
Partial Public Class ComposizionePaginaDiStampaDesignMode
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Adds a TelefonoAbitazione field at the mouse position. Clicking again adds another
    ''' independent field with the same tag; nothing checks whether one is already on the page.
    ''' </summary>
    Private Sub MenuElementoChiamataContattoChiamataTelefonoAbitazione_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuElementoChiamataContattoChiamataTelefonoAbitazione.Click
        ' The variable has the field's own class rather than a base type, so InizializzaOggetto is
        ' resolved on that class. VersioneDataBase_internal and TipoModulo_internal are read at
        ' the moment of the click, so a field placed after either shared value changes is
        ' initialised with the new value.
        Dim oggetto As OggettoTextBoxTicketContattoPostazioneTelefonoAbitazione = New OggettoTextBoxTicketContattoPostazioneTelefonoAbitazione
        ' InizializzaOggetto runs before any other step. If it throws, the page is not marked
        ' changed and nothing is added.
        oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, TAG_MODELLO_STAMPA_CHIAMATA_CONTATTO_CHIAMATA_TELEFONO_ABITAZIONE)
        ' The flag is set before the field is parented. If a later step throws, the page counts as
        ' changed even though no field appeared.
        SwPaginaModificata_internal = True
        ' The same three handlers serve every field type, so a change to them affects all fields
        ' alike. Each field is a new object, so each handler is attached exactly once per field.
        AddHandler oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        ' MouseDown, MouseMove and MouseUp are wired as a set. Wiring only MouseDown, for example,
        ' would give this field less of the shared mouse handling than every other field placed
        ' from these menus.
        AddHandler oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp
        ' The SizeAll cursor shows that the field can be dragged in any direction.
        oggetto.Cursor = System.Windows.Forms.Cursors.SizeAll
        ' Left and Top are relative to PanelPagina, so the stored position must be in PanelPagina
        ' coordinates for the field to appear under the pointer. The value is used as is, with no
        ' snapping to the grid and no bounds check.
        oggetto.Left = PosizioneMouse_internal.X
        ' Example: if PosizioneMouse_internal holds (120, 340), the field's top-left corner goes
        ' to x 120, y 340 inside PanelPagina and the field extends right and down from there. None
        ' of these handlers writes PosizioneMouse_internal, so the point used is whatever it held
        ' when the menu item was clicked.
        oggetto.Top = PosizioneMouse_internal.Y
        ' Left and Top are already set, so the field appears directly at its final spot.
        PanelPagina.Controls.Add(oggetto)
        ' Called only once the field is in PanelPagina, so the routine sees it already parented
        ' and positioned. Moving this call before Controls.Add would change that.
        AttribuisciValoriInizialiOggettoTextBox(oggetto)
    End Sub

    ''' <summary>
    ''' Second TelefonoAbitazione field. It has its own class and tag but otherwise follows the same
    ''' sequence as the first.
    ''' </summary>
    Private Sub MenuElementoChiamataContattoChiamataTelefonoAbitazione2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuElementoChiamataContattoChiamataTelefonoAbitazione2.Click
        ' The second TelefonoAbitazione field is a separate class, so it can sit on the page
        ' beside the first one. The two are told apart by class and tag, not by position.
        Dim oggetto As OggettoTextBoxTicketContattoPostazioneTelefonoAbitazione2 = New OggettoTextBoxTicketContattoPostazioneTelefonoAbitazione2
        ' The tag constant ends in ABITAZIONE2. Copying this handler for a new field without
        ' changing the constant would give the new field this field's tag.
        oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, TAG_MODELLO_STAMPA_CHIAMATA_CONTATTO_CHIAMATA_TELEFONO_ABITAZIONE2)
        SwPaginaModificata_internal = True
        AddHandler oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp
        oggetto.Cursor = System.Windows.Forms.Cursors.SizeAll
        ' Left and Top are set one at a time. This has no visible effect because the field is not
        ' yet a child of PanelPagina when they change.
        oggetto.Left = PosizioneMouse_internal.X
        oggetto.Top = PosizioneMouse_internal.Y
        ' As in the first handler, Left and Top are set before Controls.Add and
        ' AttribuisciValoriInizialiOggettoTextBox runs only afterwards. Every handler here keeps
        ' that order.
        PanelPagina.Controls.Add(oggetto)
        AttribuisciValoriInizialiOggettoTextBox(oggetto)
    End Sub

    ''' <summary>
    ''' E-mail field; same sequence, with its own class and tag.
    ''' </summary>
    Private Sub MenuElementoChiamataContattoChiamataeMail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuElementoChiamataContattoChiamataeMail.Click
        ' The menu item is spelled eMail and the class Email. The Handles clause above is what
        ' ties this handler to the menu item, so renaming the menu item means updating that clause
        ' too.
        Dim oggetto As OggettoTextBoxTicketContattoPostazioneEmail = New OggettoTextBoxTicketContattoPostazioneEmail
        ' The tag is the only argument to InizializzaOggetto that varies between handlers. The
        ' database version and module type are the same shared fields everywhere.
        oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, TAG_MODELLO_STAMPA_CHIAMATA_CONTATTO_CHIAMATA_EMAIL)
        ' The flag is set on every successful click, even when the new field is never moved or
        ' edited afterwards, so just placing a field counts as a change to the page.
        SwPaginaModificata_internal = True
        AddHandler oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp
        oggetto.Cursor = System.Windows.Forms.Cursors.SizeAll
        oggetto.Left = PosizioneMouse_internal.X
        oggetto.Top = PosizioneMouse_internal.Y
        PanelPagina.Controls.Add(oggetto)
        AttribuisciValoriInizialiOggettoTextBox(oggetto)
    End Sub

    ''' <summary>
    ''' Dipartimento field; same sequence.
    ''' </summary>
    Private Sub MenuElementoChiamataContattoChiamataDipartimento_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuElementoChiamataContattoChiamataDipartimento.Click
        ' The Dipartimento field gets no explicit Width or Height, so its size comes from its own
        ' class, unlike the object-list table further down.
        Dim oggetto As OggettoTextBoxTicketContattoPostazioneDipartimento = New OggettoTextBoxTicketContattoPostazioneDipartimento
        oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, TAG_MODELLO_STAMPA_CHIAMATA_CONTATTO_CHIAMATA_DIPARTIMENTO)
        SwPaginaModificata_internal = True
        AddHandler oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp
        oggetto.Cursor = System.Windows.Forms.Cursors.SizeAll
        oggetto.Left = PosizioneMouse_internal.X
        oggetto.Top = PosizioneMouse_internal.Y
        PanelPagina.Controls.Add(oggetto)
        AttribuisciValoriInizialiOggettoTextBox(oggetto)
    End Sub

    ''' <summary>
    ''' MatricolaAziendale field; same sequence.
    ''' </summary>
    Private Sub MenuElementoChiamataContattoChiamataMatricolaAziendale_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuElementoChiamataContattoChiamataMatricolaAziendale.Click
        ' MatricolaAziendale has its own class and tag like the others. Clicking the menu item
        ' twice places two MatricolaAziendale fields, each wired separately to the shared mouse
        ' handlers.
        Dim oggetto As OggettoTextBoxTicketContattoPostazioneMatricolaAziendale = New OggettoTextBoxTicketContattoPostazioneMatricolaAziendale
        oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, TAG_MODELLO_STAMPA_CHIAMATA_CONTATTO_CHIAMATA_MATRICOLA_AZIENDALE)
        SwPaginaModificata_internal = True
        AddHandler oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp
        ' The cursor is set on each field, so each field placed from these menus shows SizeAll
        ' while the panel around it keeps its own cursor.
        oggetto.Cursor = System.Windows.Forms.Cursors.SizeAll
        oggetto.Left = PosizioneMouse_internal.X
        oggetto.Top = PosizioneMouse_internal.Y
        PanelPagina.Controls.Add(oggetto)
        AttribuisciValoriInizialiOggettoTextBox(oggetto)
    End Sub

    ''' <summary>
    ''' Note field for the contact; same sequence.
    ''' </summary>
    Private Sub MenuElementoChiamataContattoChiamataNote_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuElementoChiamataContattoChiamataNote.Click
        ' This Note field belongs to the contact. The per-flag Note fields and the NoteProblema
        ' field further down use different classes and tags, so each note goes to its own field.
        Dim oggetto As OggettoTextBoxTicketContattoPostazioneNote = New OggettoTextBoxTicketContattoPostazioneNote
        oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, TAG_MODELLO_STAMPA_CHIAMATA_CONTATTO_CHIAMATA_NOTE)
        SwPaginaModificata_internal = True
        AddHandler oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp
        oggetto.Cursor = System.Windows.Forms.Cursors.SizeAll
        ' The position is taken exactly as stored, so two fields placed without moving the pointer
        ' in between end up stacked at the same corner.
        oggetto.Left = PosizioneMouse_internal.X
        oggetto.Top = PosizioneMouse_internal.Y
        PanelPagina.Controls.Add(oggetto)
        AttribuisciValoriInizialiOggettoTextBox(oggetto)
    End Sub

    ''' <summary>
    ''' Adds the object-list table. It is a table, not a text box, so width, height and border are
    ''' set here. All three are set before Controls.Add, so the table never sits on the panel at
    ''' another size.
    ''' </summary>
    Private Sub MenuElementoChiamataContattoChiamataListaOggetti_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuElementoChiamataContattoChiamataListaOggetti.Click
        ' The table class is not one of the OggettoTextBox classes, yet it is passed to
        ' AttribuisciValoriInizialiOggettoTextBox at the end. That routine's parameter type must
        ' therefore accept tables as well as text boxes, and narrowing it would stop this handler
        ' from compiling.
        Dim oggetto As OggettoTabellaTicketContattoPostazioneListaOggetti = New OggettoTabellaTicketContattoPostazioneListaOggetti
        oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, TAG_MODELLO_STAMPA_CHIAMATA_CONTATTO_CHIAMATA_LISTA_OGGETTI)
        SwPaginaModificata_internal = True
        AddHandler oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp
        ' The table gets the same SizeAll cursor and the same three mouse handlers as the text
        ' boxes, so on the page it is dragged in the same way.
        oggetto.Cursor = System.Windows.Forms.Cursors.SizeAll
        ' Only the object-list table gets an explicit starting size and border in this file. The
        ' text-box fields keep whatever size their own class gives them.
        oggetto.Width = 150
        ' The table starts two grid rows tall, so its height follows AltezzaGriglia_internal. With
        ' a grid height of 20 it starts 40 pixels tall, and a grid height of 0 gives a table of
        ' zero height.
        oggetto.Height = AltezzaGriglia_internal * 2
        ' Border is set only for the table. None of the text-box handlers in this class touch it.
        oggetto.Border = True
        ' Example with a grid height of 20 and PosizioneMouse_internal at (100, 60): the table's
        ' left edge is at 100, its right edge at 250 (100 + 150), its top at 60 and its bottom at
        ' 100 (60 + 2 × 20).
        oggetto.Left = PosizioneMouse_internal.X
        oggetto.Top = PosizioneMouse_internal.Y
        PanelPagina.Controls.Add(oggetto)
        ' The table goes through the same initial-values routine as the text boxes, still called
        ' only after it is in PanelPagina.
        AttribuisciValoriInizialiOggettoTextBox(oggetto)
    End Sub

    ''' <summary>
    ''' Flag fields come in Descrizione and Note pairs for flags 1 to 3. Each of the six has its own
    ''' class and tag, so adding a fourth flag means a new class, tag and handler for each half.
    ''' </summary>
    Private Sub MenuElementoChiamataContattoChiamataFlagFlag1Descrizione_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuElementoChiamataContattoChiamataFlagFlag1Descrizione.Click
        ' Placing the Descrizione half of flag 1 does not place its Note half. The two are
        ' separate controls added by separate menu items, so a page may hold either one, both or
        ' neither.
        Dim oggetto As OggettoTextBoxTicketContattoPostazioneDescrizioneFlag1 = New OggettoTextBoxTicketContattoPostazioneDescrizioneFlag1
        ' FLAG1_DESCRIZIONE is the tag that keeps this half apart from the flag 1 Note half, which
        ' takes FLAG1_NOTE.
        oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, TAG_MODELLO_STAMPA_CHIAMATA_CONTATTO_CHIAMATA_FLAG_FLAG1_DESCRIZIONE)
        SwPaginaModificata_internal = True
        AddHandler oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp
        oggetto.Cursor = System.Windows.Forms.Cursors.SizeAll
        oggetto.Left = PosizioneMouse_internal.X
        oggetto.Top = PosizioneMouse_internal.Y
        PanelPagina.Controls.Add(oggetto)
        AttribuisciValoriInizialiOggettoTextBox(oggetto)
    End Sub

    ''' <summary>
    ''' Note half of flag 1, added on its own with its own class and the FLAG1_NOTE tag. Nothing
    ''' links it to the Descrizione field already on the page.
    ''' </summary>
    Private Sub MenuElementoChiamataContattoChiamataFlagFlag1Note_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuElementoChiamataContattoChiamataFlagFlag1Note.Click
        Dim oggetto As OggettoTextBoxTicketContattoPostazioneNoteFlag1 = New OggettoTextBoxTicketContattoPostazioneNoteFlag1
        oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, TAG_MODELLO_STAMPA_CHIAMATA_CONTATTO_CHIAMATA_FLAG_FLAG1_NOTE)
        SwPaginaModificata_internal = True
        AddHandler oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp
        oggetto.Cursor = System.Windows.Forms.Cursors.SizeAll
        oggetto.Left = PosizioneMouse_internal.X
        oggetto.Top = PosizioneMouse_internal.Y
        PanelPagina.Controls.Add(oggetto)
        AttribuisciValoriInizialiOggettoTextBox(oggetto)
    End Sub

    ''' <summary>
    ''' Flag 2 repeats the flag 1 pair with its own classes. Only the number in the class name and
    ''' the tag changes, and a mismatch such as a Flag2 class with a FLAG3 tag would still compile,
    ''' so the two must be kept in step by hand.
    ''' </summary>
    Private Sub MenuElementoChiamataContattoChiamataFlagFlag2Descrizione_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuElementoChiamataContattoChiamataFlagFlag2Descrizione.Click
        Dim oggetto As OggettoTextBoxTicketContattoPostazioneDescrizioneFlag2 = New OggettoTextBoxTicketContattoPostazioneDescrizioneFlag2
        oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, TAG_MODELLO_STAMPA_CHIAMATA_CONTATTO_CHIAMATA_FLAG_FLAG2_DESCRIZIONE)
        SwPaginaModificata_internal = True
        AddHandler oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp
        oggetto.Cursor = System.Windows.Forms.Cursors.SizeAll
        oggetto.Left = PosizioneMouse_internal.X
        oggetto.Top = PosizioneMouse_internal.Y
        PanelPagina.Controls.Add(oggetto)
        AttribuisciValoriInizialiOggettoTextBox(oggetto)
    End Sub

    ''' <summary>
    ''' Note half of flag 2; its class ends in NoteFlag2 and its tag in FLAG2_NOTE.
    ''' </summary>
    Private Sub MenuElementoChiamataContattoChiamataFlagFlag2Note_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuElementoChiamataContattoChiamataFlagFlag2Note.Click
        Dim oggetto As OggettoTextBoxTicketContattoPostazioneNoteFlag2 = New OggettoTextBoxTicketContattoPostazioneNoteFlag2
        oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, TAG_MODELLO_STAMPA_CHIAMATA_CONTATTO_CHIAMATA_FLAG_FLAG2_NOTE)
        SwPaginaModificata_internal = True
        AddHandler oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp
        oggetto.Cursor = System.Windows.Forms.Cursors.SizeAll
        oggetto.Left = PosizioneMouse_internal.X
        oggetto.Top = PosizioneMouse_internal.Y
        PanelPagina.Controls.Add(oggetto)
        AttribuisciValoriInizialiOggettoTextBox(oggetto)
    End Sub

    ''' <summary>
    ''' Descrizione half of flag 3, built like the flag 1 and flag 2 halves.
    ''' </summary>
    Private Sub MenuElementoChiamataContattoChiamataFlagFlag3Descrizione_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuElementoChiamataContattoChiamataFlagFlag3Descrizione.Click
        Dim oggetto As OggettoTextBoxTicketContattoPostazioneDescrizioneFlag3 = New OggettoTextBoxTicketContattoPostazioneDescrizioneFlag3
        oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, TAG_MODELLO_STAMPA_CHIAMATA_CONTATTO_CHIAMATA_FLAG_FLAG3_DESCRIZIONE)
        SwPaginaModificata_internal = True
        AddHandler oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp
        oggetto.Cursor = System.Windows.Forms.Cursors.SizeAll
        oggetto.Left = PosizioneMouse_internal.X
        oggetto.Top = PosizioneMouse_internal.Y
        PanelPagina.Controls.Add(oggetto)
        AttribuisciValoriInizialiOggettoTextBox(oggetto)
    End Sub

    ''' <summary>
    ''' The last of the six flag handlers. With it, each of flags 1 to 3 has both a Descrizione and
    ''' a Note field that can be placed.
    ''' </summary>
    Private Sub MenuElementoChiamataContattoChiamataFlagFlag3Note_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuElementoChiamataContattoChiamataFlagFlag3Note.Click
        Dim oggetto As OggettoTextBoxTicketContattoPostazioneNoteFlag3 = New OggettoTextBoxTicketContattoPostazioneNoteFlag3
        oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, TAG_MODELLO_STAMPA_CHIAMATA_CONTATTO_CHIAMATA_FLAG_FLAG3_NOTE)
        SwPaginaModificata_internal = True
        AddHandler oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp
        oggetto.Cursor = System.Windows.Forms.Cursors.SizeAll
        oggetto.Left = PosizioneMouse_internal.X
        oggetto.Top = PosizioneMouse_internal.Y
        PanelPagina.Controls.Add(oggetto)
        AttribuisciValoriInizialiOggettoTextBox(oggetto)
    End Sub

    ''' <summary>
    ''' Cost-centre fields cover three levels, one handler each: CentroCosto, CentroSubCosto and
    ''' CentroSubSubCosto. Each level is a separate field, so any combination of levels can be
    ''' placed.
    ''' </summary>
    Private Sub MenuElementoChiamataContattoChiamataCentriDiCostoPrimoLivello_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuElementoChiamataContattoChiamataCentriDiCostoPrimoLivello.Click
        ' First cost-centre level: the class is DescrizioneCentroCosto and the tag carries
        ' 1_LIVELLO. Renumbering the levels means changing the class and the tag together.
        Dim oggetto As OggettoTextBoxTicketContattoPostazioneDescrizioneCentroCosto = New OggettoTextBoxTicketContattoPostazioneDescrizioneCentroCosto
        oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, TAG_MODELLO_STAMPA_CHIAMATA_CONTATTO_CHIAMATA_CENTRI_COSTO_1_LIVELLO_DESCRIZIONE)
        SwPaginaModificata_internal = True
        AddHandler oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp
        oggetto.Cursor = System.Windows.Forms.Cursors.SizeAll
        oggetto.Left = PosizioneMouse_internal.X
        oggetto.Top = PosizioneMouse_internal.Y
        PanelPagina.Controls.Add(oggetto)
        AttribuisciValoriInizialiOggettoTextBox(oggetto)
    End Sub

    ''' <summary>
    ''' Second level: class CentroSubCosto, tag 2_LIVELLO. Nothing here requires the first level to
    ''' be on the page first.
    ''' </summary>
    Private Sub MenuElementoChiamataContattoChiamataCentriDiCostoSecondoLivello_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuElementoChiamataContattoChiamataCentriDiCostoSecondoLivello.Click
        Dim oggetto As OggettoTextBoxTicketContattoPostazioneDescrizioneCentroSubCosto = New OggettoTextBoxTicketContattoPostazioneDescrizioneCentroSubCosto
        oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, TAG_MODELLO_STAMPA_CHIAMATA_CONTATTO_CHIAMATA_CENTRI_COSTO_2_LIVELLO_DESCRIZIONE)
        SwPaginaModificata_internal = True
        AddHandler oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp
        oggetto.Cursor = System.Windows.Forms.Cursors.SizeAll
        oggetto.Left = PosizioneMouse_internal.X
        oggetto.Top = PosizioneMouse_internal.Y
        PanelPagina.Controls.Add(oggetto)
        AttribuisciValoriInizialiOggettoTextBox(oggetto)
    End Sub

    ''' <summary>
    ''' Third level: class CentroSubSubCosto, tag 3_LIVELLO. Like the other two levels it keeps the
    ''' default size of its class.
    ''' </summary>
    Private Sub MenuElementoChiamataContattoChiamataCentriDiCostoTerzoLivello_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuElementoChiamataContattoChiamataCentriDiCostoTerzoLivello.Click
        Dim oggetto As OggettoTextBoxTicketContattoPostazioneDescrizioneCentroSubSubCosto = New OggettoTextBoxTicketContattoPostazioneDescrizioneCentroSubSubCosto
        oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, TAG_MODELLO_STAMPA_CHIAMATA_CONTATTO_CHIAMATA_CENTRI_COSTO_3_LIVELLO_DESCRIZIONE)
        SwPaginaModificata_internal = True
        AddHandler oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp
        oggetto.Cursor = System.Windows.Forms.Cursors.SizeAll
        oggetto.Left = PosizioneMouse_internal.X
        oggetto.Top = PosizioneMouse_internal.Y
        PanelPagina.Controls.Add(oggetto)
        AttribuisciValoriInizialiOggettoTextBox(oggetto)
    End Sub

    ''' <summary>
    ''' Location fields Area, Sito, Building, Piano and Room each have their own class and tag and
    ''' follow the same sequence.
    ''' </summary>
    Private Sub MenuElementoChiamataContattoChiamataPosizioneArea_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuElementoChiamataContattoChiamataPosizioneArea.Click
        ' Area is the first of five location fields. None of them checks for the others, so a page
        ' can show, for example, only Piano and Room.
        Dim oggetto As OggettoTextBoxTicketContattoPostazioneDescrizioneArea = New OggettoTextBoxTicketContattoPostazioneDescrizioneArea
        oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, TAG_MODELLO_STAMPA_CHIAMATA_CONTATTO_CHIAMATA_POSIZIONE_DESCRIZIONE_AREA)
        SwPaginaModificata_internal = True
        AddHandler oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp
        oggetto.Cursor = System.Windows.Forms.Cursors.SizeAll
        oggetto.Left = PosizioneMouse_internal.X
        oggetto.Top = PosizioneMouse_internal.Y
        ' Each location field is added to PanelPagina, not to the user control itself, so its Left
        ' and Top stay relative to the page panel.
        PanelPagina.Controls.Add(oggetto)
        AttribuisciValoriInizialiOggettoTextBox(oggetto)
    End Sub

    Private Sub MenuElementoChiamataContattoChiamataPosizioneSito_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuElementoChiamataContattoChiamataPosizioneSito.Click
        ' The Sito field gets the POSIZIONE_DESCRIZIONE_SITO tag, and the tag is the only thing
        ' separating it from the other location fields when they are passed to InizializzaOggetto.
        Dim oggetto As OggettoTextBoxTicketContattoPostazioneDescrizioneSito = New OggettoTextBoxTicketContattoPostazioneDescrizioneSito
        oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, TAG_MODELLO_STAMPA_CHIAMATA_CONTATTO_CHIAMATA_POSIZIONE_DESCRIZIONE_SITO)
        SwPaginaModificata_internal = True
        AddHandler oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp
        oggetto.Cursor = System.Windows.Forms.Cursors.SizeAll
        oggetto.Left = PosizioneMouse_internal.X
        oggetto.Top = PosizioneMouse_internal.Y
        PanelPagina.Controls.Add(oggetto)
        AttribuisciValoriInizialiOggettoTextBox(oggetto)
    End Sub

    Private Sub MenuElementoChiamataContattoChiamataPosizioneBuilding_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuElementoChiamataContattoChiamataPosizioneBuilding.Click
        ' The Building field follows the same steps, with the BUILDING tag.
        Dim oggetto As OggettoTextBoxTicketContattoPostazioneDescrizioneBuilding = New OggettoTextBoxTicketContattoPostazioneDescrizioneBuilding
        oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, TAG_MODELLO_STAMPA_CHIAMATA_CONTATTO_CHIAMATA_POSIZIONE_DESCRIZIONE_BUILDING)
        SwPaginaModificata_internal = True
        AddHandler oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp
        oggetto.Cursor = System.Windows.Forms.Cursors.SizeAll
        oggetto.Left = PosizioneMouse_internal.X
        oggetto.Top = PosizioneMouse_internal.Y
        PanelPagina.Controls.Add(oggetto)
        AttribuisciValoriInizialiOggettoTextBox(oggetto)
    End Sub

    Private Sub MenuElementoChiamataContattoChiamataPosizionePiano_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuElementoChiamataContattoChiamataPosizionePiano.Click
        ' The Piano field follows the same steps, with the PIANO tag.
        Dim oggetto As OggettoTextBoxTicketContattoPostazioneDescrizionePiano = New OggettoTextBoxTicketContattoPostazioneDescrizionePiano
        oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, TAG_MODELLO_STAMPA_CHIAMATA_CONTATTO_CHIAMATA_POSIZIONE_DESCRIZIONE_PIANO)
        SwPaginaModificata_internal = True
        AddHandler oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp
        oggetto.Cursor = System.Windows.Forms.Cursors.SizeAll
        oggetto.Left = PosizioneMouse_internal.X
        oggetto.Top = PosizioneMouse_internal.Y
        PanelPagina.Controls.Add(oggetto)
        AttribuisciValoriInizialiOggettoTextBox(oggetto)
    End Sub

    Private Sub MenuElementoChiamataContattoChiamataPosizioneRoom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuElementoChiamataContattoChiamataPosizioneRoom.Click
        ' Room completes the location fields. Like the other four, it is placed at the pointer
        ' with the size its own class gives it.
        Dim oggetto As OggettoTextBoxTicketContattoPostazioneDescrizioneRoom = New OggettoTextBoxTicketContattoPostazioneDescrizioneRoom
        oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, TAG_MODELLO_STAMPA_CHIAMATA_CONTATTO_CHIAMATA_POSIZIONE_DESCRIZIONE_ROOM)
        SwPaginaModificata_internal = True
        AddHandler oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp
        oggetto.Cursor = System.Windows.Forms.Cursors.SizeAll
        oggetto.Left = PosizioneMouse_internal.X
        oggetto.Top = PosizioneMouse_internal.Y
        PanelPagina.Controls.Add(oggetto)
        AttribuisciValoriInizialiOggettoTextBox(oggetto)
    End Sub

    ''' <summary>
    ''' TipoProblema description fields numbered 1 to 3, one class and tag each.
    ''' </summary>
    Private Sub MenuElementoChiamataTipoProblema1Descrizione_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuElementoChiamataTipoProblema1Descrizione.Click
        ' TipoProblema descriptions 1 to 3 follow the same numbering pattern as the flags and
        ' cost-centre levels: one class and one tag per number, with no shared parameter for the
        ' number.
        Dim oggetto As OggettoTextBoxTicketDescrizioneTipoProblema1 = New OggettoTextBoxTicketDescrizioneTipoProblema1
        oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, TAG_MODELLO_STAMPA_CHIAMATA_TIPO_PROBLEMA_1_DESCRIZIONE)
        SwPaginaModificata_internal = True
        AddHandler oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp
        oggetto.Cursor = System.Windows.Forms.Cursors.SizeAll
        oggetto.Left = PosizioneMouse_internal.X
        oggetto.Top = PosizioneMouse_internal.Y
        PanelPagina.Controls.Add(oggetto)
        AttribuisciValoriInizialiOggettoTextBox(oggetto)
    End Sub

    Private Sub MenuElementoChiamataTipoProblema2Descrizione_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuElementoChiamataTipoProblema2Descrizione.Click
        ' Description 2 of TipoProblema, with class and tag both numbered 2.
        Dim oggetto As OggettoTextBoxTicketDescrizioneTipoProblema2 = New OggettoTextBoxTicketDescrizioneTipoProblema2
        oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, TAG_MODELLO_STAMPA_CHIAMATA_TIPO_PROBLEMA_2_DESCRIZIONE)
        SwPaginaModificata_internal = True
        AddHandler oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp
        oggetto.Cursor = System.Windows.Forms.Cursors.SizeAll
        oggetto.Left = PosizioneMouse_internal.X
        oggetto.Top = PosizioneMouse_internal.Y
        PanelPagina.Controls.Add(oggetto)
        AttribuisciValoriInizialiOggettoTextBox(oggetto)
    End Sub

    Private Sub MenuElementoChiamataTipoProblema3Descrizione_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuElementoChiamataTipoProblema3Descrizione.Click
        ' Description 3 of TipoProblema, with class and tag both numbered 3.
        Dim oggetto As OggettoTextBoxTicketDescrizioneTipoProblema3 = New OggettoTextBoxTicketDescrizioneTipoProblema3
        oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, TAG_MODELLO_STAMPA_CHIAMATA_TIPO_PROBLEMA_3_DESCRIZIONE)
        SwPaginaModificata_internal = True
        AddHandler oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp
        oggetto.Cursor = System.Windows.Forms.Cursors.SizeAll
        oggetto.Left = PosizioneMouse_internal.X
        oggetto.Top = PosizioneMouse_internal.Y
        PanelPagina.Controls.Add(oggetto)
        AttribuisciValoriInizialiOggettoTextBox(oggetto)
    End Sub

    '''TitoloProblema
    Private Sub MenuElementoChiamataTipoProblemaTitolo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuElementoChiamataTipoProblemaTitolo.Click
        ' The problem title class, like the TipoProblema descriptions, has no ContattoPostazione
        ' in its name. Unlike those descriptions, it is given no tag constant.
        Dim oggetto As OggettoTextBoxTicketTitoloProblema = New OggettoTextBoxTicketTitoloProblema
        ' Unlike the other fields, no TAG_MODELLO_STAMPA constant is passed here; the third
        ' argument is an empty string.
        oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        ' Even with an empty tag, the page is marked changed and the field is wired, placed and
        ' added exactly as the tagged fields are.
        SwPaginaModificata_internal = True
        AddHandler oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp
        oggetto.Cursor = System.Windows.Forms.Cursors.SizeAll
        oggetto.Left = PosizioneMouse_internal.X
        oggetto.Top = PosizioneMouse_internal.Y
        PanelPagina.Controls.Add(oggetto)
        AttribuisciValoriInizialiOggettoTextBox(oggetto)
    End Sub

    '''NoteProblema
    Private Sub MenuElementoChiamataTipoProblemaNote_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuElementoChiamataTipoProblemaNote.Click
        ' The problem note class is separate from both the contact Note field and the per-flag
        ' Note fields.
        Dim oggetto As OggettoTextBoxTicketNoteProblema = New OggettoTextBoxTicketNoteProblema
        ' As with the problem title, no TAG_MODELLO_STAMPA constant is passed; the third argument
        ' is an empty string.
        oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        ' The remaining steps are the same as for the tagged fields, so the problem note is
        ' dragged, positioned and given its initial values in the same way.
        SwPaginaModificata_internal = True
        AddHandler oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp
        oggetto.Cursor = System.Windows.Forms.Cursors.SizeAll
        oggetto.Left = PosizioneMouse_internal.X
        oggetto.Top = PosizioneMouse_internal.Y
        PanelPagina.Controls.Add(oggetto)
        ' As in every handler here, the initial-values routine runs only after the field is
        ' already inside PanelPagina.
        AttribuisciValoriInizialiOggettoTextBox(oggetto)
    End Sub
End Class
