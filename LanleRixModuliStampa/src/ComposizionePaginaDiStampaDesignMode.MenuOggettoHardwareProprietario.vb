' Lets the page designer drop data fields onto the print page from a context menu: fields of a
' hardware object first, then fields of its owner. Every menu handler runs the same steps. It
' creates a new field object of one specific type, initializes it with the control's database
' version and module type, and flags the page as changed. It then routes the object's mouse events
' to the shared OggettoGrafico_ handlers, places it at the stored mouse position and adds it to
' PanelPagina. Text and table fields then pass through AttribuisciValoriInizialiOggettoTextBox,
' the two image fields skip that step, and the icon and the table also get a starting size.
Imports System.Drawing.Printing
Imports System.Drawing
Imports System.Windows.Forms
Imports LanleRix.ModuliComuni
Imports LanleRix.Registry
Imports QRCoder

Partial Public Class ComposizionePaginaDiStampaDesignMode
    Inherits System.Windows.Forms.UserControl


#Region "Riporta dati Elementi Hardware"
    ''' <summary>
    ''' Adds the Flag2 notes field of the hardware object. Each click builds a brand new control and
    ''' nothing checks whether an equal field is already on the page. So clicking this entry twice
    ''' without moving the mouse stacks two identical fields at the same point. The same holds for
    ''' every handler below.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareFlagFlag2Note_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuElementoOggettoHardwareFlagFlag2Note.Click
        Dim O As New OggettoTextBoxOggettoHardwareNoteFlag2Hardware
        ' Initialization comes before any positioning or parenting, so the object already carries
        ' the current database version and module type when it joins the page. The third argument
        ' is passed empty in every handler here.
        O.InizializzaOggetto(Me.VersioneDataBase_internal, Me.TipoModulo_internal, "")
        ' modifica della pagina
        Me.SwPaginaModificata_internal = True
        ' These three lines connect the field to the shared OggettoGrafico_ mouse handlers, which
        ' is how the designer's common mouse logic reaches it. Every object created in this file
        ' uses the same three handlers, so a change to them affects all of these fields. Dropping
        ' these lines would leave the new field outside that logic.
        AddHandler O.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler O.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler O.MouseUp, AddressOf OggettoGrafico_MouseUp
        ' The SizeAll cursor is set on the control itself, so the move cursor appears only while
        ' hovering over this field and not over the rest of the panel.
        O.Cursor = System.Windows.Forms.Cursors.SizeAll
        ' Left and Top are measured from the parent's top-left corner, so PosizioneMouse_internal
        ' is used as a point in PanelPagina's coordinates. For example, a stored point of (120,
        ' 80) puts the field's top-left corner 120 pixels right of and 80 pixels below the panel's
        ' corner.
        O.Left = Me.PosizioneMouse_internal.X
        O.Top = Me.PosizioneMouse_internal.Y
        ' Until this line the object exists only in this handler's local variable. Adding it to
        ' PanelPagina.Controls makes it part of the page.
        Me.PanelPagina.Controls.Add(O)
        ' The initial-values routine runs after the field already has PanelPagina as its parent,
        ' so whatever it sets applies to a control that is already on the page. Moving this call
        ' above the Add would change that order.
        AttribuisciValoriInizialiOggettoTextBox(O)
    End Sub

    ''' <summary>
    ''' Adds the Flag3 description field of the hardware object. The steps are identical to the
    ''' Flag2 notes handler and only the created type differs.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareFlagFlag3Descrizione_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuElementoOggettoHardwareFlagFlag3Descrizione.Click
        Dim O As New OggettoTextBoxOggettoHardwareDescrizioneFlag3Hardware
        O.InizializzaOggetto(Me.VersioneDataBase_internal, Me.TipoModulo_internal, "")
        ' modifica della pagina
        Me.SwPaginaModificata_internal = True
        AddHandler O.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler O.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler O.MouseUp, AddressOf OggettoGrafico_MouseUp
        O.Cursor = System.Windows.Forms.Cursors.SizeAll
        O.Left = Me.PosizioneMouse_internal.X
        O.Top = Me.PosizioneMouse_internal.Y
        Me.PanelPagina.Controls.Add(O)
        AttribuisciValoriInizialiOggettoTextBox(O)
    End Sub

    ''' <summary>
    ''' Adds the Flag3 notes field of the hardware object. The handlers share no helper, so a change
    ''' to the common sequence has to be repeated in each of them.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareFlagFlag3Note_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuElementoOggettoHardwareFlagFlag3Note.Click
        Dim O As New OggettoTextBoxOggettoHardwareNoteFlag3Hardware
        O.InizializzaOggetto(Me.VersioneDataBase_internal, Me.TipoModulo_internal, "")
        ' modifica della pagina
        Me.SwPaginaModificata_internal = True
        AddHandler O.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler O.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler O.MouseUp, AddressOf OggettoGrafico_MouseUp
        O.Cursor = System.Windows.Forms.Cursors.SizeAll
        O.Left = Me.PosizioneMouse_internal.X
        O.Top = Me.PosizioneMouse_internal.Y
        Me.PanelPagina.Controls.Add(O)
        AttribuisciValoriInizialiOggettoTextBox(O)
    End Sub

#Region "Proprietario oggetto hardware"

    ''' <summary>
    ''' Adds the owner's prefix field and opens the owner group. Each handler from here on maps
    ''' exactly one menu entry to one field type, again through the same per-click sequence.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareProprietarioPrefisso_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuElementoOggettoHardwareProprietarioPrefisso.Click
        Dim O As New OggettoTextBoxOggettoHardwareProprietarioPrefisso
        O.InizializzaOggetto(Me.VersioneDataBase_internal, Me.TipoModulo_internal, "")
        ' modifica della pagina
        Me.SwPaginaModificata_internal = True
        AddHandler O.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler O.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler O.MouseUp, AddressOf OggettoGrafico_MouseUp
        O.Cursor = System.Windows.Forms.Cursors.SizeAll
        O.Left = Me.PosizioneMouse_internal.X
        O.Top = Me.PosizioneMouse_internal.Y
        Me.PanelPagina.Controls.Add(O)
        AttribuisciValoriInizialiOggettoTextBox(O)
    End Sub

    ''' <summary>
    ''' Adds the owner's description field as a text field, with the standard placement and the
    ''' text-box initial values.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareProprietarioDescrizione_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuElementoOggettoHardwareProprietarioDescrizione.Click
        Dim O As New OggettoTextBoxOggettoHardwareProprietarioDescrizione
        O.InizializzaOggetto(Me.VersioneDataBase_internal, Me.TipoModulo_internal, "")
        ' modifica della pagina
        Me.SwPaginaModificata_internal = True
        AddHandler O.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler O.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler O.MouseUp, AddressOf OggettoGrafico_MouseUp
        O.Cursor = System.Windows.Forms.Cursors.SizeAll
        O.Left = Me.PosizioneMouse_internal.X
        O.Top = Me.PosizioneMouse_internal.Y
        Me.PanelPagina.Controls.Add(O)
        AttribuisciValoriInizialiOggettoTextBox(O)
    End Sub

    ''' <summary>
    ''' Adds the owner's role field. Nothing differs from the common sequence apart from the type
    ''' created.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareProprietarioRuolo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuElementoOggettoHardwareProprietarioRuolo.Click
        Dim O As New OggettoTextBoxOggettoHardwareProprietarioRuolo
        O.InizializzaOggetto(Me.VersioneDataBase_internal, Me.TipoModulo_internal, "")
        ' modifica della pagina
        Me.SwPaginaModificata_internal = True
        AddHandler O.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler O.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler O.MouseUp, AddressOf OggettoGrafico_MouseUp
        O.Cursor = System.Windows.Forms.Cursors.SizeAll
        O.Left = Me.PosizioneMouse_internal.X
        O.Top = Me.PosizioneMouse_internal.Y
        Me.PanelPagina.Controls.Add(O)
        AttribuisciValoriInizialiOggettoTextBox(O)
    End Sub

    ''' <summary>
    ''' Adds the owner's image. It is an image object, not a text field, so
    ''' AttribuisciValoriInizialiOggettoTextBox is not called and no width or height is assigned
    ''' here. The field keeps whatever size its type and InizializzaOggetto give it.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareProprietarioImmagine_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuElementoOggettoHardwareProprietarioImmagine.Click
        Dim O As New OggettoImmagineOggettoHardwareProprietarioImmagineUtente
        O.InizializzaOggetto(Me.VersioneDataBase_internal, Me.TipoModulo_internal, "")
        ' modifica della pagina
        Me.SwPaginaModificata_internal = True
        AddHandler O.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler O.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler O.MouseUp, AddressOf OggettoGrafico_MouseUp
        O.Cursor = System.Windows.Forms.Cursors.SizeAll
        ' The image is anchored the same way as the text fields: its top-left corner lands on the
        ' stored mouse point.
        O.Left = Me.PosizioneMouse_internal.X
        O.Top = Me.PosizioneMouse_internal.Y
        ' The Add is the last step, so the image stays on the page with only the values set by its
        ' own initialization.
        Me.PanelPagina.Controls.Add(O)
    End Sub

    ''' <summary>
    ''' Adds the owner's type description as a text field. Note the menu entry is named Tipo while
    ''' the created type is named DescrizioneTipo.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareProprietarioTipo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuElementoOggettoHardwareProprietarioTipo.Click
        Dim O As New OggettoTextBoxOggettoHardwareProprietarioDescrizioneTipo
        O.InizializzaOggetto(Me.VersioneDataBase_internal, Me.TipoModulo_internal, "")
        ' modifica della pagina
        Me.SwPaginaModificata_internal = True
        AddHandler O.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler O.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler O.MouseUp, AddressOf OggettoGrafico_MouseUp
        O.Cursor = System.Windows.Forms.Cursors.SizeAll
        O.Left = Me.PosizioneMouse_internal.X
        O.Top = Me.PosizioneMouse_internal.Y
        Me.PanelPagina.Controls.Add(O)
        AttribuisciValoriInizialiOggettoTextBox(O)
    End Sub

    ''' <summary>
    ''' Adds the owner's icon. Like the owner image it is an image object and skips the text-box
    ''' initial values, but unlike the image it gets a fixed starting size.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareProprietarioIcona_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuElementoOggettoHardwareProprietarioIcona.Click
        Dim O As New OggettoImmagineIconaOggettoHardwareProprietario
        O.InizializzaOggetto(Me.VersioneDataBase_internal, Me.TipoModulo_internal, "")
        ' modifica della pagina
        Me.SwPaginaModificata_internal = True
        AddHandler O.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler O.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler O.MouseUp, AddressOf OggettoGrafico_MouseUp
        O.Cursor = System.Windows.Forms.Cursors.SizeAll
        ' The 16 by 16 size is set before Left and Top, and the position moves the box without
        ' resizing it. A stored point of (50, 30) therefore gives an icon occupying (50, 30) to
        ' (66, 46).
        O.Width = 16
        O.Height = 16
        O.Left = Me.PosizioneMouse_internal.X
        O.Top = Me.PosizioneMouse_internal.Y
        Me.PanelPagina.Controls.Add(O)
    End Sub

    ''' <summary>
    ''' Adds the field for the domain user associated with the owner, using the standard text-field
    ''' sequence.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareProprietarioUtenteAssociato_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuElementoOggettoHardwareProprietarioUtenteAssociato.Click
        Dim O As New OggettoTextBoxOggettoHardwareProprietarioUtenteDominioAssociato
        O.InizializzaOggetto(Me.VersioneDataBase_internal, Me.TipoModulo_internal, "")
        ' modifica della pagina
        Me.SwPaginaModificata_internal = True
        AddHandler O.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler O.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler O.MouseUp, AddressOf OggettoGrafico_MouseUp
        O.Cursor = System.Windows.Forms.Cursors.SizeAll
        O.Left = Me.PosizioneMouse_internal.X
        O.Top = Me.PosizioneMouse_internal.Y
        Me.PanelPagina.Controls.Add(O)
        AttribuisciValoriInizialiOggettoTextBox(O)
    End Sub

    ''' <summary>
    ''' Adds the first of six separate phone fields: Telefono, Telefono2, TelefonoMobile,
    ''' TelefonoFax, TelefonoAbitazione and TelefonoAbitazione2. Each has its own menu entry and its
    ''' own type, so adding another phone field means adding both a type and a handler like this
    ''' one.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareProprietarioTelefono_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuElementoOggettoHardwareProprietarioTelefono.Click
        Dim O As New OggettoTextBoxOggettoHardwareProprietarioTelefono
        O.InizializzaOggetto(Me.VersioneDataBase_internal, Me.TipoModulo_internal, "")
        ' modifica della pagina
        Me.SwPaginaModificata_internal = True
        AddHandler O.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler O.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler O.MouseUp, AddressOf OggettoGrafico_MouseUp
        O.Cursor = System.Windows.Forms.Cursors.SizeAll
        O.Left = Me.PosizioneMouse_internal.X
        O.Top = Me.PosizioneMouse_internal.Y
        Me.PanelPagina.Controls.Add(O)
        AttribuisciValoriInizialiOggettoTextBox(O)
    End Sub

    ''' <summary>
    ''' Adds the second phone field. It is a distinct type from Telefono, so the two can be placed
    ''' and initialized independently on the same page.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareProprietarioTelefono2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuElementoOggettoHardwareProprietarioTelefono2.Click
        Dim O As New OggettoTextBoxOggettoHardwareProprietarioTelefono2
        O.InizializzaOggetto(Me.VersioneDataBase_internal, Me.TipoModulo_internal, "")
        ' modifica della pagina
        Me.SwPaginaModificata_internal = True
        AddHandler O.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler O.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler O.MouseUp, AddressOf OggettoGrafico_MouseUp
        O.Cursor = System.Windows.Forms.Cursors.SizeAll
        O.Left = Me.PosizioneMouse_internal.X
        O.Top = Me.PosizioneMouse_internal.Y
        Me.PanelPagina.Controls.Add(O)
        AttribuisciValoriInizialiOggettoTextBox(O)
    End Sub

    ''' <summary>
    ''' Adds the mobile phone field, with the standard sequence.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareProprietarioTelefonoMobile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuElementoOggettoHardwareProprietarioTelefonoMobile.Click
        Dim O As New OggettoTextBoxOggettoHardwareProprietarioTelefonoMobile
        O.InizializzaOggetto(Me.VersioneDataBase_internal, Me.TipoModulo_internal, "")
        ' modifica della pagina
        Me.SwPaginaModificata_internal = True
        AddHandler O.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler O.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler O.MouseUp, AddressOf OggettoGrafico_MouseUp
        O.Cursor = System.Windows.Forms.Cursors.SizeAll
        O.Left = Me.PosizioneMouse_internal.X
        O.Top = Me.PosizioneMouse_internal.Y
        Me.PanelPagina.Controls.Add(O)
        AttribuisciValoriInizialiOggettoTextBox(O)
    End Sub

    ''' <summary>
    ''' Adds the fax field, with the standard sequence.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareProprietarioTelefonoFax_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuElementoOggettoHardwareProprietarioTelefonoFax.Click
        Dim O As New OggettoTextBoxOggettoHardwareProprietarioTelefonoFax
        O.InizializzaOggetto(Me.VersioneDataBase_internal, Me.TipoModulo_internal, "")
        ' modifica della pagina
        Me.SwPaginaModificata_internal = True
        AddHandler O.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler O.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler O.MouseUp, AddressOf OggettoGrafico_MouseUp
        O.Cursor = System.Windows.Forms.Cursors.SizeAll
        O.Left = Me.PosizioneMouse_internal.X
        O.Top = Me.PosizioneMouse_internal.Y
        Me.PanelPagina.Controls.Add(O)
        AttribuisciValoriInizialiOggettoTextBox(O)
    End Sub

    ''' <summary>
    ''' Adds the home phone field.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareProprietarioTelefonoAbitazione_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuElementoOggettoHardwareProprietarioTelefonoAbitazione.Click
        Dim O As New OggettoTextBoxOggettoHardwareProprietarioTelefonoAbitazione
        O.InizializzaOggetto(Me.VersioneDataBase_internal, Me.TipoModulo_internal, "")
        ' modifica della pagina
        Me.SwPaginaModificata_internal = True
        AddHandler O.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler O.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler O.MouseUp, AddressOf OggettoGrafico_MouseUp
        O.Cursor = System.Windows.Forms.Cursors.SizeAll
        O.Left = Me.PosizioneMouse_internal.X
        O.Top = Me.PosizioneMouse_internal.Y
        Me.PanelPagina.Controls.Add(O)
        AttribuisciValoriInizialiOggettoTextBox(O)
    End Sub

    ''' <summary>
    ''' Adds the second home phone field. Apart from the type, it matches TelefonoAbitazione step
    ''' for step.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareProprietarioTelefonoAbitazione2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuElementoOggettoHardwareProprietarioTelefonoAbitazione2.Click
        Dim O As New OggettoTextBoxOggettoHardwareProprietarioTelefonoAbitazione2
        O.InizializzaOggetto(Me.VersioneDataBase_internal, Me.TipoModulo_internal, "")
        ' modifica della pagina
        Me.SwPaginaModificata_internal = True
        AddHandler O.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler O.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler O.MouseUp, AddressOf OggettoGrafico_MouseUp
        O.Cursor = System.Windows.Forms.Cursors.SizeAll
        O.Left = Me.PosizioneMouse_internal.X
        O.Top = Me.PosizioneMouse_internal.Y
        Me.PanelPagina.Controls.Add(O)
        AttribuisciValoriInizialiOggettoTextBox(O)
    End Sub

    ''' <summary>
    ''' Adds the owner's e-mail field as an ordinary text field.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareProprietarioEMail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuElementoOggettoHardwareProprietarioEMail.Click
        Dim O As New OggettoTextBoxOggettoHardwareProprietarioEMail
        O.InizializzaOggetto(Me.VersioneDataBase_internal, Me.TipoModulo_internal, "")
        ' modifica della pagina
        Me.SwPaginaModificata_internal = True
        AddHandler O.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler O.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler O.MouseUp, AddressOf OggettoGrafico_MouseUp
        O.Cursor = System.Windows.Forms.Cursors.SizeAll
        O.Left = Me.PosizioneMouse_internal.X
        O.Top = Me.PosizioneMouse_internal.Y
        Me.PanelPagina.Controls.Add(O)
        AttribuisciValoriInizialiOggettoTextBox(O)
    End Sub

    ''' <summary>
    ''' Adds the owner's department field.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareProprietarioDipartimento_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuElementoOggettoHardwareProprietarioDipartimento.Click
        Dim O As New OggettoTextBoxOggettoHardwareProprietarioDipartimento
        O.InizializzaOggetto(Me.VersioneDataBase_internal, Me.TipoModulo_internal, "")
        ' modifica della pagina
        Me.SwPaginaModificata_internal = True
        AddHandler O.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler O.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler O.MouseUp, AddressOf OggettoGrafico_MouseUp
        O.Cursor = System.Windows.Forms.Cursors.SizeAll
        O.Left = Me.PosizioneMouse_internal.X
        O.Top = Me.PosizioneMouse_internal.Y
        Me.PanelPagina.Controls.Add(O)
        AttribuisciValoriInizialiOggettoTextBox(O)
    End Sub

    ''' <summary>
    ''' Adds the owner's MatricolaAziendale field, with the standard text-field sequence.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareProprietarioMatricolaAziendale_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuElementoOggettoHardwareProprietarioMatricolaAziendale.Click
        Dim O As New OggettoTextBoxOggettoHardwareProprietarioMatricolaAziendale
        O.InizializzaOggetto(Me.VersioneDataBase_internal, Me.TipoModulo_internal, "")
        ' modifica della pagina
        Me.SwPaginaModificata_internal = True
        AddHandler O.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler O.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler O.MouseUp, AddressOf OggettoGrafico_MouseUp
        O.Cursor = System.Windows.Forms.Cursors.SizeAll
        O.Left = Me.PosizioneMouse_internal.X
        O.Top = Me.PosizioneMouse_internal.Y
        Me.PanelPagina.Controls.Add(O)
        AttribuisciValoriInizialiOggettoTextBox(O)
    End Sub

    ''' <summary>
    ''' Adds the owner's notes field. It is distinct from the Flag1 notes field added at the end of
    ''' this group.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareProprietarioNote_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuElementoOggettoHardwareProprietarioNote.Click
        Dim O As New OggettoTextBoxOggettoHardwareProprietarioNote
        O.InizializzaOggetto(Me.VersioneDataBase_internal, Me.TipoModulo_internal, "")
        ' modifica della pagina
        Me.SwPaginaModificata_internal = True
        AddHandler O.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler O.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler O.MouseUp, AddressOf OggettoGrafico_MouseUp
        O.Cursor = System.Windows.Forms.Cursors.SizeAll
        O.Left = Me.PosizioneMouse_internal.X
        O.Top = Me.PosizioneMouse_internal.Y
        Me.PanelPagina.Controls.Add(O)
        AttribuisciValoriInizialiOggettoTextBox(O)
    End Sub

    ''' <summary>
    ''' Adds the list of the owner's objects as a table object. It is the only field here whose
    ''' starting size depends on page state: the width is fixed and the height follows the grid.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareProprietarioListaOggetti_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuElementoOggettoHardwareProprietarioListaOggetti.Click
        Dim O As New OggettoTabellaOggettoHardwareProprietarioListaOggetti
        O.InizializzaOggetto(Me.VersioneDataBase_internal, Me.TipoModulo_internal, "")
        ' modifica della pagina
        Me.SwPaginaModificata_internal = True
        AddHandler O.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler O.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler O.MouseUp, AddressOf OggettoGrafico_MouseUp
        O.Cursor = System.Windows.Forms.Cursors.SizeAll
        ' The width is a fixed 150 pixels, whatever the page size or the mouse position. A table
        ' dropped near the right edge can therefore extend past the visible panel area.
        O.Width = 150
        ' The height is twice AltezzaGriglia_internal, read at click time. A grid height of 20
        ' gives a 150 by 40 table, and a grid height of 0 gives a table with no height.
        O.Height = Me.AltezzaGriglia_internal * 2
        ' Only the table turns on Border; none of the other fields created in this file set it.
        O.Border = True
        O.Left = Me.PosizioneMouse_internal.X
        O.Top = Me.PosizioneMouse_internal.Y
        Me.PanelPagina.Controls.Add(O)
        ' The table goes through the same initial-values routine as the text fields. That
        ' routine's parameter must therefore accept this table type as well, and any change to
        ' that parameter has to keep it accepted.
        AttribuisciValoriInizialiOggettoTextBox(O)
    End Sub

    ''' <summary>
    ''' Adds the first of three cost centre levels. The levels are separate types
    ''' (DescrizioneCentroCosto, DescrizioneCentroSubCosto, DescrizioneCentroSubSubCosto), each tied
    ''' to its own menu entry.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareProprietarioCentriDiCostoPrimoLivello_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuElementoOggettoHardwareProprietarioCentriDiCostoPrimoLivello.Click
        Dim O As New OggettoTextBoxOggettoHardwareProprietarioDescrizioneCentroCosto
        O.InizializzaOggetto(Me.VersioneDataBase_internal, Me.TipoModulo_internal, "")
        ' modifica della pagina
        Me.SwPaginaModificata_internal = True
        AddHandler O.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler O.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler O.MouseUp, AddressOf OggettoGrafico_MouseUp
        O.Cursor = System.Windows.Forms.Cursors.SizeAll
        O.Left = Me.PosizioneMouse_internal.X
        O.Top = Me.PosizioneMouse_internal.Y
        Me.PanelPagina.Controls.Add(O)
        AttribuisciValoriInizialiOggettoTextBox(O)
    End Sub

    ''' <summary>
    ''' Adds the second cost centre level. It follows the same sequence and differs from the first
    ''' level only in the created type.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareProprietarioCentriDiCostoSecondoLivello_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuElementoOggettoHardwareProprietarioCentriDiCostoSecondoLivello.Click
        Dim O As New OggettoTextBoxOggettoHardwareProprietarioDescrizioneCentroSubCosto
        O.InizializzaOggetto(Me.VersioneDataBase_internal, Me.TipoModulo_internal, "")
        ' modifica della pagina
        Me.SwPaginaModificata_internal = True
        AddHandler O.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler O.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler O.MouseUp, AddressOf OggettoGrafico_MouseUp
        O.Cursor = System.Windows.Forms.Cursors.SizeAll
        O.Left = Me.PosizioneMouse_internal.X
        O.Top = Me.PosizioneMouse_internal.Y
        Me.PanelPagina.Controls.Add(O)
        AttribuisciValoriInizialiOggettoTextBox(O)
    End Sub

    ''' <summary>
    ''' Adds the third cost centre level, again with the standard text-field sequence.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareProprietarioCentriDiCostoTerzoLivello_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuElementoOggettoHardwareProprietarioCentriDiCostoTerzoLivello.Click
        Dim O As New OggettoTextBoxOggettoHardwareProprietarioDescrizioneCentroSubSubCosto
        O.InizializzaOggetto(Me.VersioneDataBase_internal, Me.TipoModulo_internal, "")
        ' modifica della pagina
        Me.SwPaginaModificata_internal = True
        AddHandler O.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler O.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler O.MouseUp, AddressOf OggettoGrafico_MouseUp
        O.Cursor = System.Windows.Forms.Cursors.SizeAll
        O.Left = Me.PosizioneMouse_internal.X
        O.Top = Me.PosizioneMouse_internal.Y
        Me.PanelPagina.Controls.Add(O)
        AttribuisciValoriInizialiOggettoTextBox(O)
    End Sub

    ''' <summary>
    ''' Adds the owner's Flag1 description. The owner group uses Flag1 types, while the hardware
    ''' handlers at the top of the file use Flag2 and Flag3 types.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareProprietarioFlagFlag1Descrizione_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuElementoOggettoHardwareProprietarioFlagFlag1Descrizione.Click
        Dim O As New OggettoTextBoxOggettoHardwareProprietarioDescrizioneFlag1
        O.InizializzaOggetto(Me.VersioneDataBase_internal, Me.TipoModulo_internal, "")
        ' modifica della pagina
        Me.SwPaginaModificata_internal = True
        AddHandler O.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler O.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler O.MouseUp, AddressOf OggettoGrafico_MouseUp
        O.Cursor = System.Windows.Forms.Cursors.SizeAll
        O.Left = Me.PosizioneMouse_internal.X
        O.Top = Me.PosizioneMouse_internal.Y
        Me.PanelPagina.Controls.Add(O)
        AttribuisciValoriInizialiOggettoTextBox(O)
    End Sub

    ''' <summary>
    ''' Adds the owner's Flag1 notes field. It is the last handler in the owner group and follows
    ''' the same per-click sequence as all the others.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareProprietarioFlagFlag1Note_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuElementoOggettoHardwareProprietarioFlagFlag1Note.Click
        Dim O As New OggettoTextBoxOggettoHardwareProprietarioNoteFlag1
        O.InizializzaOggetto(Me.VersioneDataBase_internal, Me.TipoModulo_internal, "")
        ' modifica della pagina
        Me.SwPaginaModificata_internal = True
        AddHandler O.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler O.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler O.MouseUp, AddressOf OggettoGrafico_MouseUp
        O.Cursor = System.Windows.Forms.Cursors.SizeAll
        O.Left = Me.PosizioneMouse_internal.X
        O.Top = Me.PosizioneMouse_internal.Y
        Me.PanelPagina.Controls.Add(O)
        AttribuisciValoriInizialiOggettoTextBox(O)
    End Sub

#End Region

#End Region

End Class
