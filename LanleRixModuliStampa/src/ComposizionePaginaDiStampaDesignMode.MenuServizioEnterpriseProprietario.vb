' Handles the menu entries that put owner-related print objects on the design page. Each click
' builds one new object of a fixed class and initialises it with the control's database version
' and module type. It then marks the page as modified, hooks the control's shared mouse handlers,
' places the object at the stored mouse position and adds it to PanelPagina. All handlers read or
' write state held elsewhere in the partial class: VersioneDataBase_internal, TipoModulo_internal,
' PosizioneMouse_internal, AltezzaGriglia_internal and the SwPaginaModificata_internal flag. Text
' and table objects then go through AttribuisciValoriInizialiOggettoTextBox, while the icon gets a
' fixed 16 by 16 size instead.
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports LanleRix.ModuliStampa.GenericDataTypes
Imports LanleRix.ModuliStampa.OggettiDiStampa
Imports LanleRix.ModuliStampa.OggettiDiStampa.DataSource
Imports LanleRix.Registro

Partial Public Class ComposizionePaginaDiStampaDesignMode
    Inherits UserControl

#Region "Codice per supportare le proprietà nascoste nella toolbox"


#End Region
#Region "EVENTI & PROPRIETA' PUBBLICHE"


#End Region
#Region "VARIABILI PRIVATE"


#End Region
#Region "Oggetto"


#End Region
#Region "Metodi privati"


#End Region
#Region "Handler della classe base"


#End Region
#Region "Completamento istruzioni inserimento oggetti"
#End Region
#Region "Completamento istruzioni menu modulo utente"
#End Region
#Region "Servizio Enterprise"

    ''' <summary>
    ''' Inserts the icon object. It is the only handler in this region that sets a fixed size and
    ''' skips AttribuisciValoriInizialiOggettoTextBox, so its look comes only from the object itself
    ''' and from InizializzaOggetto.
    ''' </summary>
    Private Sub MenuElementoServizioEnterpriseProprietarioIcona_Click(sender As Object, e As EventArgs) _
        Handles MenuElementoServizioEnterpriseProprietarioIcona.Click
        ' Every handler in this region passes this same constant as the third argument of
        ' InizializzaOggetto. The inserted objects therefore differ only by their class.
        Const strTipo As String = ""
        ' A new instance is made on each click, so repeated clicks stack independent objects on
        ' the page, each with its own handler subscriptions.
        Dim oggInserimento As New OggettoImmagineIconaServizioEnterpriseProprietario

        ' Initialisation runs first, so the object already holds the database version and module
        ' type before it is wired, sized, placed or shown.
        oggInserimento.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, strTipo)
        ' The modified flag is raised before the control is added, so the page counts as changed
        ' even if a later step in this method throws.
        SwPaginaModificata_internal = True
        ' The same three handlers of this control serve every inserted object, which makes them
        ' all movable in the same way. An object added without these subscriptions would show on
        ' the page but would not react to the mouse handlers.
        AddHandler oggInserimento.MouseDown, AddressOf Me.OggettoGrafico_MouseDown
        AddHandler oggInserimento.MouseMove, AddressOf Me.OggettoGrafico_MouseMove
        AddHandler oggInserimento.MouseUp, AddressOf Me.OggettoGrafico_MouseUp
        ' The SizeAll cursor shows over the object while the pointer rests on it, a cue that it
        ' can be dragged.
        oggInserimento.Cursor = Cursors.SizeAll
        ' A fixed 16 by 16 pixel box. The text box handlers below set no Width or Height at all.
        oggInserimento.Width = 16
        oggInserimento.Height = 16
        ' The top-left corner goes wherever PosizioneMouse_internal points when the click is
        ' handled. For example, a stored point of (120, 40) puts the icon 120 pixels from the left
        ' and 40 from the top of PanelPagina once it is added.
        oggInserimento.Left = PosizioneMouse_internal.X
        oggInserimento.Top = PosizioneMouse_internal.Y
        ' Adding the object to PanelPagina makes it part of the page. This comes last, so the
        ' object arrives already initialised, wired and placed.
        PanelPagina.Controls.Add(oggInserimento)
    End Sub

    ''' <summary>
    ''' Inserts the associated domain user text object. From here on the text box handlers repeat
    ''' one sequence: initialise, flag, wire, place, add, then apply the initial text box values.
    ''' </summary>
    Private Sub MenuElementoServizioEnterpriseProprietarioUtenteAssociato_Click(sender As Object,
                                                                                e As EventArgs) _
        Handles MenuElementoServizioEnterpriseProprietarioUtenteAssociato.Click
        Const strTipo As String = ""
        Dim oggInserimento As New OggettoTextBoxServizioEnterpriseProprietarioUtenteDominioAssociato

        ' Same initialisation inputs as the icon: the database version, the module type and the
        ' shared empty type constant.
        oggInserimento.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, strTipo)
        SwPaginaModificata_internal = True
        AddHandler oggInserimento.MouseDown, AddressOf Me.OggettoGrafico_MouseDown
        AddHandler oggInserimento.MouseMove, AddressOf Me.OggettoGrafico_MouseMove
        AddHandler oggInserimento.MouseUp, AddressOf Me.OggettoGrafico_MouseUp
        oggInserimento.Cursor = Cursors.SizeAll
        ' No Width or Height is set here, so the size is whatever the object has after
        ' construction and InizializzaOggetto.
        oggInserimento.Left = PosizioneMouse_internal.X
        oggInserimento.Top = PosizioneMouse_internal.Y
        PanelPagina.Controls.Add(oggInserimento)
        ' Initial text box values are applied only after the object is on PanelPagina, so this
        ' call receives a control that already has its parent and position. Moving it before
        ' Controls.Add would hand it a control that has no parent yet.
        AttribuisciValoriInizialiOggettoTextBox(oggInserimento)
    End Sub

    ''' <summary>
    ''' Inserts the telephone text object. The steps match the handler above; only the class
    ''' differs.
    ''' </summary>
    Private Sub MenuElementoServizioEnterpriseProprietarioTelefono_Click(sender As Object, e As EventArgs) _
        Handles MenuElementoServizioEnterpriseProprietarioTelefono.Click
        Const strTipo As String = ""
        Dim oggInserimento As New OggettoTextBoxServizioEnterpriseProprietarioTelefono

        oggInserimento.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, strTipo)
        ' Each handler sets the flag itself, so a new handler added to this region must do the
        ' same or the page will not count as changed.
        SwPaginaModificata_internal = True
        AddHandler oggInserimento.MouseDown, AddressOf Me.OggettoGrafico_MouseDown
        AddHandler oggInserimento.MouseMove, AddressOf Me.OggettoGrafico_MouseMove
        AddHandler oggInserimento.MouseUp, AddressOf Me.OggettoGrafico_MouseUp
        oggInserimento.Cursor = Cursors.SizeAll
        oggInserimento.Left = PosizioneMouse_internal.X
        oggInserimento.Top = PosizioneMouse_internal.Y
        PanelPagina.Controls.Add(oggInserimento)
        AttribuisciValoriInizialiOggettoTextBox(oggInserimento)
    End Sub

    ''' <summary>
    ''' Inserts the second telephone text object, which has its own class distinct from the first
    ''' telephone field.
    ''' </summary>
    Private Sub MenuElementoServizioEnterpriseProprietarioTelefono2_Click(sender As Object, e As EventArgs) _
        Handles MenuElementoServizioEnterpriseProprietarioTelefono2.Click
        Const strTipo As String = ""
        Dim oggInserimento As New OggettoTextBoxServizioEnterpriseProprietarioTelefono2

        oggInserimento.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, strTipo)
        SwPaginaModificata_internal = True
        AddHandler oggInserimento.MouseDown, AddressOf Me.OggettoGrafico_MouseDown
        AddHandler oggInserimento.MouseMove, AddressOf Me.OggettoGrafico_MouseMove
        AddHandler oggInserimento.MouseUp, AddressOf Me.OggettoGrafico_MouseUp
        oggInserimento.Cursor = Cursors.SizeAll
        oggInserimento.Left = PosizioneMouse_internal.X
        oggInserimento.Top = PosizioneMouse_internal.Y
        PanelPagina.Controls.Add(oggInserimento)
        AttribuisciValoriInizialiOggettoTextBox(oggInserimento)
    End Sub

    ''' <summary>
    ''' Inserts the mobile telephone text object using the shared insertion sequence.
    ''' </summary>
    Private Sub MenuElementoServizioEnterpriseProprietarioTelefonoMobile_Click(sender As Object,
                                                                               e As EventArgs) _
        Handles MenuElementoServizioEnterpriseProprietarioTelefonoMobile.Click
        Const strTipo As String = ""
        Dim oggInserimento As New OggettoTextBoxServizioEnterpriseProprietarioTelefonoMobile

        oggInserimento.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, strTipo)
        ' Nothing here checks whether an object of this class is already on the page, so the same
        ' field can be inserted any number of times.
        SwPaginaModificata_internal = True
        AddHandler oggInserimento.MouseDown, AddressOf Me.OggettoGrafico_MouseDown
        AddHandler oggInserimento.MouseMove, AddressOf Me.OggettoGrafico_MouseMove
        AddHandler oggInserimento.MouseUp, AddressOf Me.OggettoGrafico_MouseUp
        oggInserimento.Cursor = Cursors.SizeAll
        oggInserimento.Left = PosizioneMouse_internal.X
        oggInserimento.Top = PosizioneMouse_internal.Y
        PanelPagina.Controls.Add(oggInserimento)
        AttribuisciValoriInizialiOggettoTextBox(oggInserimento)
    End Sub

    ''' <summary>
    ''' Inserts the fax telephone text object using the shared insertion sequence.
    ''' </summary>
    Private Sub MenuElementoServizioEnterpriseProprietarioTelefonoFax_Click(sender As Object,
                                                                            e As EventArgs) _
        Handles MenuElementoServizioEnterpriseProprietarioTelefonoFax.Click
        Const strTipo As String = ""
        Dim oggInserimento As New OggettoTextBoxServizioEnterpriseProprietarioTelefonoFax

        oggInserimento.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, strTipo)
        ' The flag only ever turns true in this region. Nothing here resets it.
        SwPaginaModificata_internal = True
        AddHandler oggInserimento.MouseDown, AddressOf Me.OggettoGrafico_MouseDown
        AddHandler oggInserimento.MouseMove, AddressOf Me.OggettoGrafico_MouseMove
        AddHandler oggInserimento.MouseUp, AddressOf Me.OggettoGrafico_MouseUp
        oggInserimento.Cursor = Cursors.SizeAll
        oggInserimento.Left = PosizioneMouse_internal.X
        oggInserimento.Top = PosizioneMouse_internal.Y
        PanelPagina.Controls.Add(oggInserimento)
        AttribuisciValoriInizialiOggettoTextBox(oggInserimento)
    End Sub

    ''' <summary>
    ''' Inserts the home telephone text object using the shared insertion sequence.
    ''' </summary>
    Private Sub MenuElementoServizioEnterpriseProprietarioTelefonoAbitazione_Click(sender As Object,
                                                                                   e As EventArgs) _
        Handles MenuElementoServizioEnterpriseProprietarioTelefonoAbitazione.Click
        Const strTipo As String = ""
        Dim oggInserimento As New OggettoTextBoxServizioEnterpriseProprietarioTelefonoAbitazione

        oggInserimento.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, strTipo)
        SwPaginaModificata_internal = True
        AddHandler oggInserimento.MouseDown, AddressOf Me.OggettoGrafico_MouseDown
        AddHandler oggInserimento.MouseMove, AddressOf Me.OggettoGrafico_MouseMove
        AddHandler oggInserimento.MouseUp, AddressOf Me.OggettoGrafico_MouseUp
        oggInserimento.Cursor = Cursors.SizeAll
        oggInserimento.Left = PosizioneMouse_internal.X
        oggInserimento.Top = PosizioneMouse_internal.Y
        PanelPagina.Controls.Add(oggInserimento)
        AttribuisciValoriInizialiOggettoTextBox(oggInserimento)
    End Sub

    ''' <summary>
    ''' Inserts the second home telephone text object, separate from the one above.
    ''' </summary>
    Private Sub MenuElementoServizioEnterpriseProprietarioTelefonoAbitazione2_Click(sender As Object, e As EventArgs) _
        Handles MenuElementoServizioEnterpriseProprietarioTelefonoAbitazione2.Click
        Const strTipo As String = ""
        Dim oggInserimento As New OggettoTextBoxServizioEnterpriseProprietarioTelefonoAbitazione2

        oggInserimento.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, strTipo)
        SwPaginaModificata_internal = True
        AddHandler oggInserimento.MouseDown, AddressOf Me.OggettoGrafico_MouseDown
        AddHandler oggInserimento.MouseMove, AddressOf Me.OggettoGrafico_MouseMove
        AddHandler oggInserimento.MouseUp, AddressOf Me.OggettoGrafico_MouseUp
        oggInserimento.Cursor = Cursors.SizeAll
        oggInserimento.Left = PosizioneMouse_internal.X
        oggInserimento.Top = PosizioneMouse_internal.Y
        PanelPagina.Controls.Add(oggInserimento)
        AttribuisciValoriInizialiOggettoTextBox(oggInserimento)
    End Sub

    ''' <summary>
    ''' Inserts the e-mail text object. The menu item is spelled eMail while the class uses EMail,
    ''' so searches must match both spellings.
    ''' </summary>
    Private Sub MenuElementoServizioEnterpriseProprietarioeMail_Click(sender As Object, e As EventArgs) _
        Handles MenuElementoServizioEnterpriseProprietarioeMail.Click
        Const strTipo As String = ""
        Dim oggInserimento As New OggettoTextBoxServizioEnterpriseProprietarioEMail

        oggInserimento.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, strTipo)
        SwPaginaModificata_internal = True
        AddHandler oggInserimento.MouseDown, AddressOf Me.OggettoGrafico_MouseDown
        AddHandler oggInserimento.MouseMove, AddressOf Me.OggettoGrafico_MouseMove
        AddHandler oggInserimento.MouseUp, AddressOf Me.OggettoGrafico_MouseUp
        oggInserimento.Cursor = Cursors.SizeAll
        ' Placement uses the same stored mouse point as the other handlers, so several inserts
        ' made without moving the pointer land on top of each other.
        oggInserimento.Left = PosizioneMouse_internal.X
        oggInserimento.Top = PosizioneMouse_internal.Y
        PanelPagina.Controls.Add(oggInserimento)
        AttribuisciValoriInizialiOggettoTextBox(oggInserimento)
    End Sub

    ''' <summary>
    ''' Inserts the department text object using the shared insertion sequence.
    ''' </summary>
    Private Sub MenuElementoServizioEnterpriseProprietarioDipartimento_Click(sender As Object, e As EventArgs) _
        Handles MenuElementoServizioEnterpriseProprietarioDipartimento.Click
        Const strTipo As String = ""
        Dim oggInserimento As New OggettoTextBoxServizioEnterpriseProprietarioDipartimento

        oggInserimento.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, strTipo)
        SwPaginaModificata_internal = True
        AddHandler oggInserimento.MouseDown, AddressOf Me.OggettoGrafico_MouseDown
        AddHandler oggInserimento.MouseMove, AddressOf Me.OggettoGrafico_MouseMove
        AddHandler oggInserimento.MouseUp, AddressOf Me.OggettoGrafico_MouseUp
        oggInserimento.Cursor = Cursors.SizeAll
        oggInserimento.Left = PosizioneMouse_internal.X
        oggInserimento.Top = PosizioneMouse_internal.Y
        PanelPagina.Controls.Add(oggInserimento)
        AttribuisciValoriInizialiOggettoTextBox(oggInserimento)
    End Sub

    ''' <summary>
    ''' Inserts the company matricola text object using the shared insertion sequence.
    ''' </summary>
    Private Sub MenuElementoServizioEnterpriseProprietarioMatricolaAziendale_Click(sender As Object, e As EventArgs) _
        Handles MenuElementoServizioEnterpriseProprietarioMatricolaAziendale.Click
        Const strTipo As String = ""
        Dim oggInserimento As New OggettoTextBoxServizioEnterpriseProprietarioMatricolaAziendale

        oggInserimento.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, strTipo)
        SwPaginaModificata_internal = True
        AddHandler oggInserimento.MouseDown, AddressOf Me.OggettoGrafico_MouseDown
        AddHandler oggInserimento.MouseMove, AddressOf Me.OggettoGrafico_MouseMove
        AddHandler oggInserimento.MouseUp, AddressOf Me.OggettoGrafico_MouseUp
        oggInserimento.Cursor = Cursors.SizeAll
        oggInserimento.Left = PosizioneMouse_internal.X
        oggInserimento.Top = PosizioneMouse_internal.Y
        PanelPagina.Controls.Add(oggInserimento)
        AttribuisciValoriInizialiOggettoTextBox(oggInserimento)
    End Sub

    ''' <summary>
    ''' Inserts the notes text object for the owner record. It is separate from the per-flag notes
    ''' objects further down.
    ''' </summary>
    Private Sub MenuElementoServizioEnterpriseProprietarioNote_Click(sender As Object, e As EventArgs) _
        Handles MenuElementoServizioEnterpriseProprietarioNote.Click
        Const strTipo As String = ""
        Dim oggInserimento As New OggettoTextBoxServizioEnterpriseProprietarioNote

        oggInserimento.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, strTipo)
        SwPaginaModificata_internal = True
        AddHandler oggInserimento.MouseDown, AddressOf Me.OggettoGrafico_MouseDown
        AddHandler oggInserimento.MouseMove, AddressOf Me.OggettoGrafico_MouseMove
        AddHandler oggInserimento.MouseUp, AddressOf Me.OggettoGrafico_MouseUp
        oggInserimento.Cursor = Cursors.SizeAll
        oggInserimento.Left = PosizioneMouse_internal.X
        oggInserimento.Top = PosizioneMouse_internal.Y
        PanelPagina.Controls.Add(oggInserimento)
        AttribuisciValoriInizialiOggettoTextBox(oggInserimento)
    End Sub

    ''' <summary>
    ''' Inserts the list-of-objects table. It is the only object here with an explicit width, a
    ''' grid-based height and a border, set before it is added.
    ''' </summary>
    Private Sub MenuElementoServizioEnterpriseProprietarioListaOggetti_Click(sender As Object, e As EventArgs) _
        Handles MenuElementoServizioEnterpriseProprietarioListaOggetti.Click
        Const strTipo As String = ""
        ' A table object rather than a text box, yet it follows the same wiring and placement
        ' steps.
        Dim oggInserimento As New OggettoTabellaServizioEnterpriseProprietarioListaOggetti

        oggInserimento.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, strTipo)
        SwPaginaModificata_internal = True
        AddHandler oggInserimento.MouseDown, AddressOf Me.OggettoGrafico_MouseDown
        AddHandler oggInserimento.MouseMove, AddressOf Me.OggettoGrafico_MouseMove
        AddHandler oggInserimento.MouseUp, AddressOf Me.OggettoGrafico_MouseUp
        oggInserimento.Cursor = Cursors.SizeAll
        ' A fixed starting width of 150 pixels.
        oggInserimento.Width = 150
        ' The height spans two grid rows. With AltezzaGriglia_internal at 12, the table starts 24
        ' pixels tall. The value is read once here, so a later grid change does not resize tables
        ' already inserted.
        oggInserimento.Height = AltezzaGriglia_internal * 2
        ' Border is switched on only for this object among all the handlers shown.
        oggInserimento.Border = True
        oggInserimento.Left = PosizioneMouse_internal.X
        oggInserimento.Top = PosizioneMouse_internal.Y
        PanelPagina.Controls.Add(oggInserimento)
        ' The table goes through the same initial-values routine as the text objects, so that
        ' routine accepts this table class as well.
        AttribuisciValoriInizialiOggettoTextBox(oggInserimento)
    End Sub

    ''' <summary>
    ''' First-level cost centre entry. The menu levels map in order to the classes
    ''' DescrizioneCentroCosto, DescrizioneCentroSubCosto and DescrizioneCentroSubSubCosto.
    ''' </summary>
    Private Sub MenuElementoServizioEnterpriseProprietarioCentriDiCostoPrimoLivello_Click(sender As Object, e As EventArgs) _
        Handles MenuElementoServizioEnterpriseProprietarioCentriDiCostoPrimoLivello.Click
        Const strTipo As String = ""
        Dim oggInserimento As New OggettoTextBoxServizioEnterpriseProprietarioDescrizioneCentroCosto

        oggInserimento.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, strTipo)
        SwPaginaModificata_internal = True
        AddHandler oggInserimento.MouseDown, AddressOf Me.OggettoGrafico_MouseDown
        AddHandler oggInserimento.MouseMove, AddressOf Me.OggettoGrafico_MouseMove
        AddHandler oggInserimento.MouseUp, AddressOf Me.OggettoGrafico_MouseUp
        oggInserimento.Cursor = Cursors.SizeAll
        oggInserimento.Left = PosizioneMouse_internal.X
        oggInserimento.Top = PosizioneMouse_internal.Y
        PanelPagina.Controls.Add(oggInserimento)
        AttribuisciValoriInizialiOggettoTextBox(oggInserimento)
    End Sub

    ''' <summary>
    ''' Second-level cost centre entry, backed by the DescrizioneCentroSubCosto class.
    ''' </summary>
    Private Sub MenuElementoServizioEnterpriseProprietarioCentriDiCostoSecondoLivello_Click(sender As Object, e As EventArgs) _
        Handles MenuElementoServizioEnterpriseProprietarioCentriDiCostoSecondoLivello.Click
        Const strTipo As String = ""
        Dim oggInserimento As New OggettoTextBoxServizioEnterpriseProprietarioDescrizioneCentroSubCosto

        oggInserimento.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, strTipo)
        SwPaginaModificata_internal = True
        AddHandler oggInserimento.MouseDown, AddressOf Me.OggettoGrafico_MouseDown
        AddHandler oggInserimento.MouseMove, AddressOf Me.OggettoGrafico_MouseMove
        AddHandler oggInserimento.MouseUp, AddressOf Me.OggettoGrafico_MouseUp
        oggInserimento.Cursor = Cursors.SizeAll
        oggInserimento.Left = PosizioneMouse_internal.X
        oggInserimento.Top = PosizioneMouse_internal.Y
        PanelPagina.Controls.Add(oggInserimento)
        AttribuisciValoriInizialiOggettoTextBox(oggInserimento)
    End Sub

    ''' <summary>
    ''' Third-level cost centre entry, backed by the DescrizioneCentroSubSubCosto class.
    ''' </summary>
    Private Sub MenuElementoServizioEnterpriseProprietarioCentriDiCostoTerzoLivello_Click(sender As Object, e As EventArgs) _
        Handles MenuElementoServizioEnterpriseProprietarioCentriDiCostoTerzoLivello.Click
        Const strTipo As String = ""
        Dim oggInserimento As New OggettoTextBoxServizioEnterpriseProprietarioDescrizioneCentroSubSubCosto

        oggInserimento.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, strTipo)
        SwPaginaModificata_internal = True
        AddHandler oggInserimento.MouseDown, AddressOf Me.OggettoGrafico_MouseDown
        AddHandler oggInserimento.MouseMove, AddressOf Me.OggettoGrafico_MouseMove
        AddHandler oggInserimento.MouseUp, AddressOf Me.OggettoGrafico_MouseUp
        oggInserimento.Cursor = Cursors.SizeAll
        ' The three cost centre objects are placed independently. Nothing here links their
        ' positions or order on the page.
        oggInserimento.Left = PosizioneMouse_internal.X
        oggInserimento.Top = PosizioneMouse_internal.Y
        PanelPagina.Controls.Add(oggInserimento)
        AttribuisciValoriInizialiOggettoTextBox(oggInserimento)
    End Sub


    ''' <summary>
    ''' Flag 1 description object. Each of the three flags has a pair of menu entries: one for its
    ''' description and one for its notes.
    ''' </summary>
    Private Sub MenuElementoServizioEnterpriseProprietarioFlagFlag1Descrizione_Click(sender As Object, e As EventArgs) _
        Handles MenuElementoServizioEnterpriseProprietarioFlagFlag1Descrizione.Click
        Const strTipo As String = ""
        Dim oggInserimento As New OggettoTextBoxServizioEnterpriseProprietarioDescrizioneFlag1

        oggInserimento.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, strTipo)
        SwPaginaModificata_internal = True
        AddHandler oggInserimento.MouseDown, AddressOf Me.OggettoGrafico_MouseDown
        AddHandler oggInserimento.MouseMove, AddressOf Me.OggettoGrafico_MouseMove
        AddHandler oggInserimento.MouseUp, AddressOf Me.OggettoGrafico_MouseUp
        oggInserimento.Cursor = Cursors.SizeAll
        oggInserimento.Left = PosizioneMouse_internal.X
        oggInserimento.Top = PosizioneMouse_internal.Y
        PanelPagina.Controls.Add(oggInserimento)
        AttribuisciValoriInizialiOggettoTextBox(oggInserimento)
    End Sub

    ''' <summary>
    ''' Flag 1 notes object. It is inserted on its own, not together with the flag 1 description.
    ''' </summary>
    Private Sub MenuElementoServizioEnterpriseProprietarioFlagFlag1Note_Click(sender As Object, e As EventArgs) _
        Handles MenuElementoServizioEnterpriseProprietarioFlagFlag1Note.Click
        Const strTipo As String = ""
        Dim oggInserimento As New OggettoTextBoxServizioEnterpriseProprietarioNoteFlag1

        oggInserimento.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, strTipo)
        SwPaginaModificata_internal = True
        AddHandler oggInserimento.MouseDown, AddressOf Me.OggettoGrafico_MouseDown
        AddHandler oggInserimento.MouseMove, AddressOf Me.OggettoGrafico_MouseMove
        AddHandler oggInserimento.MouseUp, AddressOf Me.OggettoGrafico_MouseUp
        oggInserimento.Cursor = Cursors.SizeAll
        oggInserimento.Left = PosizioneMouse_internal.X
        oggInserimento.Top = PosizioneMouse_internal.Y
        PanelPagina.Controls.Add(oggInserimento)
        AttribuisciValoriInizialiOggettoTextBox(oggInserimento)
    End Sub


    ''' <summary>
    ''' Flag 2 description object using the shared insertion sequence.
    ''' </summary>
    Private Sub MenuElementoServizioEnterpriseProprietarioFlagFlag2Descrizione_Click(sender As Object, e As EventArgs) _
        Handles MenuElementoServizioEnterpriseProprietarioFlagFlag2Descrizione.Click
        Const strTipo As String = ""
        Dim oggInserimento As New OggettoTextBoxServizioEnterpriseProprietarioDescrizioneFlag2

        oggInserimento.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, strTipo)
        SwPaginaModificata_internal = True
        AddHandler oggInserimento.MouseDown, AddressOf Me.OggettoGrafico_MouseDown
        AddHandler oggInserimento.MouseMove, AddressOf Me.OggettoGrafico_MouseMove
        AddHandler oggInserimento.MouseUp, AddressOf Me.OggettoGrafico_MouseUp
        oggInserimento.Cursor = Cursors.SizeAll
        oggInserimento.Left = PosizioneMouse_internal.X
        oggInserimento.Top = PosizioneMouse_internal.Y
        PanelPagina.Controls.Add(oggInserimento)
        AttribuisciValoriInizialiOggettoTextBox(oggInserimento)
    End Sub

    ''' <summary>
    ''' Flag 2 notes object using the shared insertion sequence.
    ''' </summary>
    Private Sub MenuElementoServizioEnterpriseProprietarioFlagFlag2Note_Click(sender As Object, e As EventArgs) _
        Handles MenuElementoServizioEnterpriseProprietarioFlagFlag2Note.Click
        Const strTipo As String = ""
        Dim oggInserimento As New OggettoTextBoxServizioEnterpriseProprietarioNoteFlag2

        oggInserimento.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, strTipo)
        SwPaginaModificata_internal = True
        AddHandler oggInserimento.MouseDown, AddressOf Me.OggettoGrafico_MouseDown
        AddHandler oggInserimento.MouseMove, AddressOf Me.OggettoGrafico_MouseMove
        AddHandler oggInserimento.MouseUp, AddressOf Me.OggettoGrafico_MouseUp
        oggInserimento.Cursor = Cursors.SizeAll
        oggInserimento.Left = PosizioneMouse_internal.X
        oggInserimento.Top = PosizioneMouse_internal.Y
        PanelPagina.Controls.Add(oggInserimento)
        AttribuisciValoriInizialiOggettoTextBox(oggInserimento)
    End Sub

    ''' <summary>
    ''' Flag 3 description object using the shared insertion sequence.
    ''' </summary>
    Private Sub MenuElementoServizioEnterpriseProprietarioFlagFlag3Descrizione_Click(sender As Object, e As EventArgs) _
        Handles MenuElementoServizioEnterpriseProprietarioFlagFlag3Descrizione.Click
        Const strTipo As String = ""
        Dim oggInserimento As New OggettoTextBoxServizioEnterpriseProprietarioDescrizioneFlag3

        oggInserimento.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, strTipo)
        SwPaginaModificata_internal = True
        AddHandler oggInserimento.MouseDown, AddressOf Me.OggettoGrafico_MouseDown
        AddHandler oggInserimento.MouseMove, AddressOf Me.OggettoGrafico_MouseMove
        AddHandler oggInserimento.MouseUp, AddressOf Me.OggettoGrafico_MouseUp
        oggInserimento.Cursor = Cursors.SizeAll
        oggInserimento.Left = PosizioneMouse_internal.X
        oggInserimento.Top = PosizioneMouse_internal.Y
        PanelPagina.Controls.Add(oggInserimento)
        AttribuisciValoriInizialiOggettoTextBox(oggInserimento)
    End Sub

    ''' <summary>
    ''' Flag 3 notes object, the last of the flag pairs.
    ''' </summary>
    Private Sub MenuElementoServizioEnterpriseProprietarioFlagFlag3Note_Click(sender As Object, e As EventArgs) _
        Handles MenuElementoServizioEnterpriseProprietarioFlagFlag3Note.Click
        Const strTipo As String = ""
        Dim oggInserimento As New OggettoTextBoxServizioEnterpriseProprietarioNoteFlag3

        oggInserimento.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, strTipo)
        SwPaginaModificata_internal = True
        AddHandler oggInserimento.MouseDown, AddressOf Me.OggettoGrafico_MouseDown
        AddHandler oggInserimento.MouseMove, AddressOf Me.OggettoGrafico_MouseMove
        AddHandler oggInserimento.MouseUp, AddressOf Me.OggettoGrafico_MouseUp
        oggInserimento.Cursor = Cursors.SizeAll
        oggInserimento.Left = PosizioneMouse_internal.X
        oggInserimento.Top = PosizioneMouse_internal.Y
        PanelPagina.Controls.Add(oggInserimento)
        AttribuisciValoriInizialiOggettoTextBox(oggInserimento)
    End Sub

    ''' <summary>
    ''' Area position entry. It and the three handlers below map the menu's Area, Sito, Building and
    ''' Piano items to their matching Descrizione classes.
    ''' </summary>
    Private Sub MenuElementoServizioEnterpriseProprietarioPosizioneArea_Click(sender As Object, e As EventArgs) _
        Handles MenuElementoServizioEnterpriseProprietarioPosizioneArea.Click
        Const strTipo As String = ""
        Dim oggInserimento As New OggettoTextBoxServizioEnterpriseProprietarioDescrizioneArea

        oggInserimento.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, strTipo)
        SwPaginaModificata_internal = True
        AddHandler oggInserimento.MouseDown, AddressOf Me.OggettoGrafico_MouseDown
        AddHandler oggInserimento.MouseMove, AddressOf Me.OggettoGrafico_MouseMove
        AddHandler oggInserimento.MouseUp, AddressOf Me.OggettoGrafico_MouseUp
        oggInserimento.Cursor = Cursors.SizeAll
        oggInserimento.Left = PosizioneMouse_internal.X
        oggInserimento.Top = PosizioneMouse_internal.Y
        PanelPagina.Controls.Add(oggInserimento)
        AttribuisciValoriInizialiOggettoTextBox(oggInserimento)
    End Sub

    ''' <summary>
    ''' Site position entry, backed by the DescrizioneSito class.
    ''' </summary>
    Private Sub MenuElementoServizioEnterpriseProprietarioPosizioneSito_Click(sender As Object, e As EventArgs) _
        Handles MenuElementoServizioEnterpriseProprietarioPosizioneSito.Click
        Const strTipo As String = ""
        Dim oggInserimento As New OggettoTextBoxServizioEnterpriseProprietarioDescrizioneSito

        oggInserimento.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, strTipo)
        SwPaginaModificata_internal = True
        AddHandler oggInserimento.MouseDown, AddressOf Me.OggettoGrafico_MouseDown
        AddHandler oggInserimento.MouseMove, AddressOf Me.OggettoGrafico_MouseMove
        AddHandler oggInserimento.MouseUp, AddressOf Me.OggettoGrafico_MouseUp
        oggInserimento.Cursor = Cursors.SizeAll
        oggInserimento.Left = PosizioneMouse_internal.X
        oggInserimento.Top = PosizioneMouse_internal.Y
        PanelPagina.Controls.Add(oggInserimento)
        AttribuisciValoriInizialiOggettoTextBox(oggInserimento)
    End Sub

    ''' <summary>
    ''' Building position entry, backed by the DescrizioneBuilding class.
    ''' </summary>
    Private Sub MenuElementoServizioEnterpriseProprietarioPosizioneBuilding_Click(sender As Object, e As EventArgs) _
        Handles MenuElementoServizioEnterpriseProprietarioPosizioneBuilding.Click
        Const strTipo As String = ""
        Dim oggInserimento As New OggettoTextBoxServizioEnterpriseProprietarioDescrizioneBuilding

        oggInserimento.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, strTipo)
        SwPaginaModificata_internal = True
        AddHandler oggInserimento.MouseDown, AddressOf Me.OggettoGrafico_MouseDown
        AddHandler oggInserimento.MouseMove, AddressOf Me.OggettoGrafico_MouseMove
        AddHandler oggInserimento.MouseUp, AddressOf Me.OggettoGrafico_MouseUp
        oggInserimento.Cursor = Cursors.SizeAll
        oggInserimento.Left = PosizioneMouse_internal.X
        oggInserimento.Top = PosizioneMouse_internal.Y
        PanelPagina.Controls.Add(oggInserimento)
        AttribuisciValoriInizialiOggettoTextBox(oggInserimento)
    End Sub

    ''' <summary>
    ''' Floor position entry, backed by the DescrizionePiano class. It is the last handler in this
    ''' region and follows the same text box sequence.
    ''' </summary>
    Private Sub MenuElementoServizioEnterpriseProprietarioPosizionePiano_Click(sender As Object, e As EventArgs) _
        Handles MenuElementoServizioEnterpriseProprietarioPosizionePiano.Click
        Const strTipo As String = ""
        Dim oggInserimento As New OggettoTextBoxServizioEnterpriseProprietarioDescrizionePiano

        oggInserimento.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, strTipo)
        SwPaginaModificata_internal = True
        AddHandler oggInserimento.MouseDown, AddressOf Me.OggettoGrafico_MouseDown
        AddHandler oggInserimento.MouseMove, AddressOf Me.OggettoGrafico_MouseMove
        AddHandler oggInserimento.MouseUp, AddressOf Me.OggettoGrafico_MouseUp
        oggInserimento.Cursor = Cursors.SizeAll
        oggInserimento.Left = PosizioneMouse_internal.X
        oggInserimento.Top = PosizioneMouse_internal.Y
        PanelPagina.Controls.Add(oggInserimento)
        ' As in every text handler, initial values are applied last, after the object has been
        ' placed and added to PanelPagina.
        AttribuisciValoriInizialiOggettoTextBox(oggInserimento)
    End Sub


#End Region

End Class
