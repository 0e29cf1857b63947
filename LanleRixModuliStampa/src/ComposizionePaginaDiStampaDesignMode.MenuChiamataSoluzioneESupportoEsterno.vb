#Region "Imports"

Imports LanleRix.ImageControls.wpfGrafica
Imports LanleRix.ModuliComuni.OggettiComuni
Imports LanleRix.Registry
Imports LanleRix.Registry.SistemaOperativo
Imports LanleRix.Registry.OggettiComuniRegistry
Imports LanleRix.SoftwareHouse.TipologieComuni
Imports System.Data.OleDb
Imports QRCoder
Imports System.Drawing.Drawing2D

#End Region 'Imports

Partial Public Class ComposizionePaginaDiStampaDesignMode
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' The Handles clause binds this method to the
    ''' MenuElementoChiamataTipoSoluzione1Descrizione item, whatever the method name suggests.
    ''' This is the template all 28 handlers repeat: create, initialise, mark changed, wire the
    ''' mouse, position, add, then apply text defaults. Changing the sequence in one handler and
    ''' not the others gives elements that behave differently on the same page.
    ''' </summary>
    Private Overloads Sub MenuElementoChiamataRiparazioneDescrizione_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuElementoChiamataTipoSoluzione1Descrizione.Click

        ' A new, independent element is built on every click. Choosing the same menu item
        ' twice puts two elements of this type on the page; nothing here prevents duplicates.
        Dim Ogg As New OggettoTextBoxTicketDescrizioneTipoSoluzione1

        ' Initialisation runs first, before the page is marked as changed. If it throws, the
        ' flag stays as it was and nothing has been added to the panel.
        Ogg.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")

        'Impostiamo che vi siano state modifiche alla pagina
        '(Da mettere attivare ogni volta che viene chiamato un metodo per la 
        'Da esterno si rimanda all'overloading della variabile SwPaginaModificata
        'La presente chiamata verrà utilizzata là mai si utilizzi qualche metodo
        'e qualche propietà della classe interna
        SwPaginaModificata_internal = True

        'Attribuisco gli eventi MouseDown, MouseMove e MouseUp all'oggetto in modo da poterlo spostare
        'e ridimensionare

        AddHandler Ogg.MouseDown, AddressOf OggettoGrafico_MouseDown
        ' All elements share the same three methods for MouseDown, MouseMove and MouseUp.
        ' Those methods must work out which element is being dragged from the sender argument;
        ' no per-element state is captured here. None of these handlers removes the
        ' subscriptions, so they last as long as the element does.
        AddHandler Ogg.MouseMove, AddressOf OggettoGrafico_MouseMove
        ' MouseUp is wired together with MouseDown and MouseMove. An element missing one of
        ' the three would start a drag or resize that never ends, or one that never starts.
        AddHandler Ogg.MouseUp, AddressOf OggettoGrafico_MouseUp

        ' The cursor only signals that the element can be moved. The actual moving and
        ' resizing happens in the shared mouse methods wired above.
        Ogg.Cursor = System.Windows.Forms.Cursors.SizeAll

        'Attribuisco la posizione dell'oggetto in modo che appaia dove ho registrato l'ultimo click sulla
        'base
        'Se il contextmenu si attiva con il tasto destro (più funzionale) devo utilizzare la variabile
        'PosizioneMouse e disattivare il risultato proveniente da "CaricaPosizionaleUltimoClick"

        Ogg.Left = PosizioneMouse_internal.X
        ' Left and Top are assigned before the Add, so the element appears directly at this
        ' point. The point is used as is, with no clamping. A value beyond the panel's size
        ' places the element partly or wholly out of view, and a negative one places it above
        ' or left of the panel.
        Ogg.Top = PosizioneMouse_internal.Y

        ' From here the element belongs to the panel's Controls collection, and it becomes
        ' visible and draggable on the page.
        PanelPagina.Controls.Add(Ogg)

        ' Text-box defaults are applied last, after the element is already on the panel. Every
        ' text element gets this call; only the evaluation chart element below does not.
        AttribuisciValoriInizialiOggettoTextBox(Ogg)

    End Sub

    ''' <summary>
    ''' Adds the second resolution-type description field, following the same sequence as the
    ''' first.
    ''' </summary>
    Private Sub MenuElementoChiamataTipoSoluzione2Descrizione_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuElementoChiamataTipoSoluzione2Descrizione.Click

        Dim Ogg As New OggettoTextBoxTicketDescrizioneTipoSoluzione2

        ' The third argument is the same empty string in every handler.
        Ogg.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")

        'Impostiamo che vi siano state modifiche alla pagina
        '(Da mettere attivare ogni volta che viene chiamato un metodo per la 
        'Da esterno si rimanda all'overloading della variabile SwPaginaModificata
        'La presente chiamata verrà utilizzata là mai si utilizzi qualche metodo
        'e qualche propietà della classe interna
        SwPaginaModificata_internal = True

        'Attribuisco gli eventi MouseDown, MouseMove e MouseUp all'oggetto in modo da poterlo spostare
        'e ridimensionare

        AddHandler Ogg.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler Ogg.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler Ogg.MouseUp, AddressOf OggettoGrafico_MouseUp

        Ogg.Cursor = System.Windows.Forms.Cursors.SizeAll

        'Attribuisco la posizione dell'oggetto in modo che appaia dove ho registrato l'ultimo click sulla
        'base
        'Se il contextmenu si attiva con il tasto destro (più funzionale) devo utilizzare la variabile
        'PosizioneMouse e disattivare il risultato proveniente da "CaricaPosizionaleUltimoClick"

        Ogg.Left = PosizioneMouse_internal.X
        Ogg.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(Ogg)

        AttribuisciValoriInizialiOggettoTextBox(Ogg)

    End Sub

    ''' <summary>
    ''' Adds the third resolution-type description field. It differs from the two above only in
    ''' the element class it creates.
    ''' </summary>
    Private Sub MenuElementoChiamataTipoSoluzione3Descrizione_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuElementoChiamataTipoSoluzione3Descrizione.Click

        Dim Ogg As New OggettoTextBoxTicketDescrizioneTipoSoluzione3

        Ogg.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")

        'Impostiamo che vi siano state modifiche alla pagina
        '(Da mettere attivare ogni volta che viene chiamato un metodo per la 
        'Da esterno si rimanda all'overloading della variabile SwPaginaModificata
        'La presente chiamata verrà utilizzata là mai si utilizzi qualche metodo
        'e qualche propietà della classe interna
        SwPaginaModificata_internal = True

        'Attribuisco gli eventi MouseDown, MouseMove e MouseUp all'oggetto in modo da poterlo spostare
        'e ridimensionare

        AddHandler Ogg.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler Ogg.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler Ogg.MouseUp, AddressOf OggettoGrafico_MouseUp

        Ogg.Cursor = System.Windows.Forms.Cursors.SizeAll

        'Attribuisco la posizione dell'oggetto in modo che appaia dove ho registrato l'ultimo click sulla
        'base
        'Se il contextmenu si attiva con il tasto destro (più funzionale) devo utilizzare la variabile
        'PosizioneMouse e disattivare il risultato proveniente da "CaricaPosizionaleUltimoClick"

        Ogg.Left = PosizioneMouse_internal.X
        Ogg.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(Ogg)

        AttribuisciValoriInizialiOggettoTextBox(Ogg)

    End Sub

    ''' <summary>
    ''' Adds the resolution notes field.
    ''' </summary>
    Private Sub MenuElementoChiamataTipoSoluzioneNote_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuElementoChiamataTipoSoluzioneNote.Click

        Dim Ogg As New OggettoTextBoxTicketNoteSoluzione

        Ogg.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")

        'Impostiamo che vi siano state modifiche alla pagina
        '(Da mettere attivare ogni volta che viene chiamato un metodo per la 
        'Da esterno si rimanda all'overloading della variabile SwPaginaModificata
        'La presente chiamata verrà utilizzata là mai si utilizzi qualche metodo
        'e qualche propietà della classe interna
        SwPaginaModificata_internal = True

        'Attribuisco gli eventi MouseDown, MouseMove e MouseUp all'oggetto in modo da poterlo spostare
        'e ridimensionare

        AddHandler Ogg.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler Ogg.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler Ogg.MouseUp, AddressOf OggettoGrafico_MouseUp

        Ogg.Cursor = System.Windows.Forms.Cursors.SizeAll

        'Attribuisco la posizione dell'oggetto in modo che appaia dove ho registrato l'ultimo click sulla
        'base
        'Se il contextmenu si attiva con il tasto destro (più funzionale) devo utilizzare la variabile
        'PosizioneMouse e disattivare il risultato proveniente da "CaricaPosizionaleUltimoClick"

        Ogg.Left = PosizioneMouse_internal.X
        Ogg.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(Ogg)

        AttribuisciValoriInizialiOggettoTextBox(Ogg)

    End Sub

    ''' <summary>
    ''' Adds the evaluation field. This is the first of the four evaluation items, three text
    ''' elements and one chart.
    ''' </summary>
    Private Overloads Sub MenuElementoChiamataValutazioneValutazione_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuElementoChiamataValutazioneValutazione.Click

        Dim Ogg As New OggettoTextBoxTicketValutazione

        ' Gets the same version and module type as every other element, so all evaluation
        ' fields on a page share them.
        Ogg.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")

        'Impostiamo che vi siano state modifiche alla pagina
        '(Da mettere attivare ogni volta che viene chiamato un metodo per la 
        'Da esterno si rimanda all'overloading della variabile SwPaginaModificata
        'La presente chiamata verrà utilizzata là mai si utilizzi qualche metodo
        'e qualche propietà della classe interna
        SwPaginaModificata_internal = True

        'Attribuisco gli eventi MouseDown, MouseMove e MouseUp all'oggetto in modo da poterlo spostare
        'e ridimensionare

        AddHandler Ogg.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler Ogg.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler Ogg.MouseUp, AddressOf OggettoGrafico_MouseUp

        Ogg.Cursor = System.Windows.Forms.Cursors.SizeAll

        'Attribuisco la posizione dell'oggetto in modo che appaia dove ho registrato l'ultimo click sulla
        'base
        'Se il contextmenu si attiva con il tasto destro (più funzionale) devo utilizzare la variabile
        'PosizioneMouse e disattivare il risultato proveniente da "CaricaPosizionaleUltimoClick"

        Ogg.Left = PosizioneMouse_internal.X
        Ogg.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(Ogg)

        AttribuisciValoriInizialiOggettoTextBox(Ogg)

    End Sub

    ''' <summary>
    ''' Adds the field for the login of the operator who gave the evaluation.
    ''' </summary>
    Private Overloads Sub MenuElementoChiamataValutazioneOperatoreValutazione_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuElementoChiamataValutazioneOperatoreValutazione.Click

        Dim Ogg As New OggettoTextBoxTicketLoginOperatoreValutazione

        Ogg.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")

        'Impostiamo che vi siano state modifiche alla pagina
        '(Da mettere attivare ogni volta che viene chiamato un metodo per la 
        'Da esterno si rimanda all'overloading della variabile SwPaginaModificata
        'La presente chiamata verrà utilizzata là mai si utilizzi qualche metodo
        'e qualche propietà della classe interna
        SwPaginaModificata_internal = True

        'Attribuisco gli eventi MouseDown, MouseMove e MouseUp all'oggetto in modo da poterlo spostare
        'e ridimensionare

        AddHandler Ogg.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler Ogg.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler Ogg.MouseUp, AddressOf OggettoGrafico_MouseUp

        Ogg.Cursor = System.Windows.Forms.Cursors.SizeAll

        'Attribuisco la posizione dell'oggetto in modo che appaia dove ho registrato l'ultimo click sulla
        'base
        'Se il contextmenu si attiva con il tasto destro (più funzionale) devo utilizzare la variabile
        'PosizioneMouse e disattivare il risultato proveniente da "CaricaPosizionaleUltimoClick"

        Ogg.Left = PosizioneMouse_internal.X
        Ogg.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(Ogg)

        AttribuisciValoriInizialiOggettoTextBox(Ogg)

    End Sub

    ''' <summary>
    ''' Adds the evaluation notes field.
    ''' </summary>
    Private Overloads Sub MenuElementoChiamataValutazioneNoteValutazione_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuElementoChiamataValutazioneNoteValutazione.Click

        Dim Ogg As New OggettoTextBoxTicketNoteValutazione

        Ogg.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")

        'Impostiamo che vi siano state modifiche alla pagina
        '(Da mettere attivare ogni volta che viene chiamato un metodo per la 
        'Da esterno si rimanda all'overloading della variabile SwPaginaModificata
        'La presente chiamata verrà utilizzata là mai si utilizzi qualche metodo
        'e qualche propietà della classe interna
        SwPaginaModificata_internal = True

        'Attribuisco gli eventi MouseDown, MouseMove e MouseUp all'oggetto in modo da poterlo spostare
        'e ridimensionare

        AddHandler Ogg.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler Ogg.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler Ogg.MouseUp, AddressOf OggettoGrafico_MouseUp

        Ogg.Cursor = System.Windows.Forms.Cursors.SizeAll

        'Attribuisco la posizione dell'oggetto in modo che appaia dove ho registrato l'ultimo click sulla
        'base
        'Se il contextmenu si attiva con il tasto destro (più funzionale) devo utilizzare la variabile
        'PosizioneMouse e disattivare il risultato proveniente da "CaricaPosizionaleUltimoClick"

        Ogg.Left = PosizioneMouse_internal.X
        Ogg.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(Ogg)

        AttribuisciValoriInizialiOggettoTextBox(Ogg)

    End Sub

    ''' <summary>
    ''' Adds the evaluation chart. Unlike every other handler, this one creates an image
    ''' element, not a text box.
    ''' </summary>
    Private Overloads Sub MenuElementoChiamataValutazioneGraficoValutazione_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuElementoChiamataValutazioneGraficoValutazione.Click

        Dim Ogg As New OggettoImmagineTicketGraficoValutazioneMonocolore

        ' Initialised with the same three arguments as the text elements, even though it is an
        ' image element.
        Ogg.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")

        'Impostiamo che vi siano state modifiche alla pagina
        '(Da mettere attivare ogni volta che viene chiamato un metodo per la 
        'Da esterno si rimanda all'overloading della variabile SwPaginaModificata
        'La presente chiamata verrà utilizzata là mai si utilizzi qualche metodo
        'e qualche propietà della classe interna
        SwPaginaModificata_internal = True

        'Attribuisco gli eventi MouseDown, MouseMove e MouseUp all'oggetto in modo da poterlo spostare
        'e ridimensionare

        AddHandler Ogg.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler Ogg.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler Ogg.MouseUp, AddressOf OggettoGrafico_MouseUp

        ' Gets the same cursor and the same shared mouse methods as the text elements. The
        ' drag and resize code therefore has to accept this element type as well.
        Ogg.Cursor = System.Windows.Forms.Cursors.SizeAll

        'Attribuisco la posizione dell'oggetto in modo che appaia dove ho registrato l'ultimo click sulla
        'base
        'Se il contextmenu si attiva con il tasto destro (più funzionale) devo utilizzare la variabile
        'PosizioneMouse e disattivare il risultato proveniente da "CaricaPosizionaleUltimoClick"

        Ogg.Left = PosizioneMouse_internal.X
        Ogg.Top = PosizioneMouse_internal.Y

        ' There is no AttribuisciValoriInizialiOggettoTextBox call after this Add. The chart
        ' keeps whatever values its own class sets, because the text-box defaults apply only
        ' to text elements.
        PanelPagina.Controls.Add(Ogg)

    End Sub

    ''' <summary>
    ''' Adds the suspension description field.
    ''' </summary>
    Private Overloads Sub MenuElementoChiamataSospensioneDescrizione_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuElementoChiamataSospensioneDescrizione.Click

        Dim Ogg As New OggettoTextBoxTicketDescrizioneSospensione

        Ogg.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")

        'Impostiamo che vi siano state modifiche alla pagina
        '(Da mettere attivare ogni volta che viene chiamato un metodo per la 
        'Da esterno si rimanda all'overloading della variabile SwPaginaModificata
        'La presente chiamata verrà utilizzata là mai si utilizzi qualche metodo
        'e qualche propietà della classe interna
        SwPaginaModificata_internal = True

        'Attribuisco gli eventi MouseDown, MouseMove e MouseUp all'oggetto in modo da poterlo spostare
        'e ridimensionare

        AddHandler Ogg.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler Ogg.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler Ogg.MouseUp, AddressOf OggettoGrafico_MouseUp

        Ogg.Cursor = System.Windows.Forms.Cursors.SizeAll

        'Attribuisco la posizione dell'oggetto in modo che appaia dove ho registrato l'ultimo click sulla
        'base
        'Se il contextmenu si attiva con il tasto destro (più funzionale) devo utilizzare la variabile
        'PosizioneMouse e disattivare il risultato proveniente da "CaricaPosizionaleUltimoClick"

        Ogg.Left = PosizioneMouse_internal.X
        Ogg.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(Ogg)

        AttribuisciValoriInizialiOggettoTextBox(Ogg)

    End Sub

    ''' <summary>
    ''' Adds the suspension notes field.
    ''' </summary>
    Private Overloads Sub MenuElementoChiamataSospensioneNote_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuElementoChiamataSospensioneNote.Click

        Dim Ogg As New OggettoTextBoxTicketNoteSospensione

        Ogg.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")

        'Impostiamo che vi siano state modifiche alla pagina
        '(Da mettere attivare ogni volta che viene chiamato un metodo per la 
        'Da esterno si rimanda all'overloading della variabile SwPaginaModificata
        'La presente chiamata verrà utilizzata là mai si utilizzi qualche metodo
        'e qualche propietà della classe interna
        SwPaginaModificata_internal = True

        'Attribuisco gli eventi MouseDown, MouseMove e MouseUp all'oggetto in modo da poterlo spostare
        'e ridimensionare

        AddHandler Ogg.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler Ogg.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler Ogg.MouseUp, AddressOf OggettoGrafico_MouseUp

        Ogg.Cursor = System.Windows.Forms.Cursors.SizeAll

        'Attribuisco la posizione dell'oggetto in modo che appaia dove ho registrato l'ultimo click sulla
        'base
        'Se il contextmenu si attiva con il tasto destro (più funzionale) devo utilizzare la variabile
        'PosizioneMouse e disattivare il risultato proveniente da "CaricaPosizionaleUltimoClick"

        Ogg.Left = PosizioneMouse_internal.X
        Ogg.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(Ogg)

        AttribuisciValoriInizialiOggettoTextBox(Ogg)

    End Sub

    ''' <summary>
    ''' Adds the description field of flag 1. The flags come in pairs, a description and a notes
    ''' field for each of flags 1, 2 and 3.
    ''' </summary>
    Private Overloads Sub MenuElementoChiamataFlagFlag1Descrizione_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuElementoChiamataFlagFlag1Descrizione.Click

        Dim Ogg As New OggettoTextBoxTicketDescrizioneFlag1

        Ogg.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")

        'Impostiamo che vi siano state modifiche alla pagina
        '(Da mettere attivare ogni volta che viene chiamato un metodo per la 
        'Da esterno si rimanda all'overloading della variabile SwPaginaModificata
        'La presente chiamata verrà utilizzata là mai si utilizzi qualche metodo
        'e qualche propietà della classe interna
        SwPaginaModificata_internal = True

        'Attribuisco gli eventi MouseDown, MouseMove e MouseUp all'oggetto in modo da poterlo spostare
        'e ridimensionare

        AddHandler Ogg.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler Ogg.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler Ogg.MouseUp, AddressOf OggettoGrafico_MouseUp

        Ogg.Cursor = System.Windows.Forms.Cursors.SizeAll

        'Attribuisco la posizione dell'oggetto in modo che appaia dove ho registrato l'ultimo click sulla
        'base
        'Se il contextmenu si attiva con il tasto destro (più funzionale) devo utilizzare la variabile
        'PosizioneMouse e disattivare il risultato proveniente da "CaricaPosizionaleUltimoClick"

        Ogg.Left = PosizioneMouse_internal.X
        Ogg.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(Ogg)

        AttribuisciValoriInizialiOggettoTextBox(Ogg)

    End Sub

    ''' <summary>
    ''' Adds the notes field of flag 1.
    ''' </summary>
    Private Overloads Sub MenuElementoChiamataFlagFlag1Note_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuElementoChiamataFlagFlag1Note.Click

        Dim Ogg As New OggettoTextBoxTicketNoteFlag1

        Ogg.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")

        'Impostiamo che vi siano state modifiche alla pagina
        '(Da mettere attivare ogni volta che viene chiamato un metodo per la 
        'Da esterno si rimanda all'overloading della variabile SwPaginaModificata
        'La presente chiamata verrà utilizzata là mai si utilizzi qualche metodo
        'e qualche propietà della classe interna
        SwPaginaModificata_internal = True

        'Attribuisco gli eventi MouseDown, MouseMove e MouseUp all'oggetto in modo da poterlo spostare
        'e ridimensionare

        AddHandler Ogg.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler Ogg.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler Ogg.MouseUp, AddressOf OggettoGrafico_MouseUp

        Ogg.Cursor = System.Windows.Forms.Cursors.SizeAll

        'Attribuisco la posizione dell'oggetto in modo che appaia dove ho registrato l'ultimo click sulla
        'base
        'Se il contextmenu si attiva con il tasto destro (più funzionale) devo utilizzare la variabile
        'PosizioneMouse e disattivare il risultato proveniente da "CaricaPosizionaleUltimoClick"

        Ogg.Left = PosizioneMouse_internal.X
        Ogg.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(Ogg)

        AttribuisciValoriInizialiOggettoTextBox(Ogg)

    End Sub

    ''' <summary>
    ''' Adds the description field of flag 2.
    ''' </summary>
    Private Overloads Sub MenuElementoChiamataFlagFlag2Descrizione_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuElementoChiamataFlagFlag2Descrizione.Click

        Dim Ogg As New OggettoTextBoxTicketDescrizioneFlag2

        Ogg.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")

        'Impostiamo che vi siano state modifiche alla pagina
        '(Da mettere attivare ogni volta che viene chiamato un metodo per la 
        'Da esterno si rimanda all'overloading della variabile SwPaginaModificata
        'La presente chiamata verrà utilizzata là mai si utilizzi qualche metodo
        'e qualche propietà della classe interna
        SwPaginaModificata_internal = True

        'Attribuisco gli eventi MouseDown, MouseMove e MouseUp all'oggetto in modo da poterlo spostare
        'e ridimensionare

        AddHandler Ogg.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler Ogg.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler Ogg.MouseUp, AddressOf OggettoGrafico_MouseUp

        Ogg.Cursor = System.Windows.Forms.Cursors.SizeAll

        'Attribuisco la posizione dell'oggetto in modo che appaia dove ho registrato l'ultimo click sulla
        'base
        'Se il contextmenu si attiva con il tasto destro (più funzionale) devo utilizzare la variabile
        'PosizioneMouse e disattivare il risultato proveniente da "CaricaPosizionaleUltimoClick"

        Ogg.Left = PosizioneMouse_internal.X
        Ogg.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(Ogg)

        AttribuisciValoriInizialiOggettoTextBox(Ogg)

    End Sub

    ''' <summary>
    ''' Adds the notes field of flag 2.
    ''' </summary>
    Private Overloads Sub MenuElementoChiamataFlagFlag2Note_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuElementoChiamataFlagFlag2Note.Click

        Dim Ogg As New OggettoTextBoxTicketNoteFlag2

        Ogg.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")

        'Impostiamo che vi siano state modifiche alla pagina
        '(Da mettere attivare ogni volta che viene chiamato un metodo per la 
        'Da esterno si rimanda all'overloading della variabile SwPaginaModificata
        'La presente chiamata verrà utilizzata là mai si utilizzi qualche metodo
        'e qualche propietà della classe interna
        SwPaginaModificata_internal = True

        'Attribuisco gli eventi MouseDown, MouseMove e MouseUp all'oggetto in modo da poterlo spostare
        'e ridimensionare

        AddHandler Ogg.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler Ogg.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler Ogg.MouseUp, AddressOf OggettoGrafico_MouseUp

        Ogg.Cursor = System.Windows.Forms.Cursors.SizeAll

        'Attribuisco la posizione dell'oggetto in modo che appaia dove ho registrato l'ultimo click sulla
        'base
        'Se il contextmenu si attiva con il tasto destro (più funzionale) devo utilizzare la variabile
        'PosizioneMouse e disattivare il risultato proveniente da "CaricaPosizionaleUltimoClick"

        Ogg.Left = PosizioneMouse_internal.X
        Ogg.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(Ogg)

        AttribuisciValoriInizialiOggettoTextBox(Ogg)

    End Sub

    ''' <summary>
    ''' Adds the description field of flag 3.
    ''' </summary>
    Private Overloads Sub MenuElementoChiamataFlagFlag3Descrizione_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuElementoChiamataFlagFlag3Descrizione.Click

        Dim Ogg As New OggettoTextBoxTicketDescrizioneFlag3

        Ogg.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")

        'Impostiamo che vi siano state modifiche alla pagina
        '(Da mettere attivare ogni volta che viene chiamato un metodo per la 
        'Da esterno si rimanda all'overloading della variabile SwPaginaModificata
        'La presente chiamata verrà utilizzata là mai si utilizzi qualche metodo
        'e qualche propietà della classe interna
        SwPaginaModificata_internal = True

        'Attribuisco gli eventi MouseDown, MouseMove e MouseUp all'oggetto in modo da poterlo spostare
        'e ridimensionare

        AddHandler Ogg.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler Ogg.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler Ogg.MouseUp, AddressOf OggettoGrafico_MouseUp

        Ogg.Cursor = System.Windows.Forms.Cursors.SizeAll

        'Attribuisco la posizione dell'oggetto in modo che appaia dove ho registrato l'ultimo click sulla
        'base
        'Se il contextmenu si attiva con il tasto destro (più funzionale) devo utilizzare la variabile
        'PosizioneMouse e disattivare il risultato proveniente da "CaricaPosizionaleUltimoClick"

        Ogg.Left = PosizioneMouse_internal.X
        Ogg.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(Ogg)

        AttribuisciValoriInizialiOggettoTextBox(Ogg)

    End Sub

    ''' <summary>
    ''' Adds the notes field of flag 3.
    ''' </summary>
    Private Overloads Sub MenuElementoChiamataFlagFlag3Note_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuElementoChiamataFlagFlag3Note.Click

        Dim Ogg As New OggettoTextBoxTicketNoteFlag3

        Ogg.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")

        'Impostiamo che vi siano state modifiche alla pagina
        '(Da mettere attivare ogni volta che viene chiamato un metodo per la 
        'Da esterno si rimanda all'overloading della variabile SwPaginaModificata
        'La presente chiamata verrà utilizzata là mai si utilizzi qualche metodo
        'e qualche propietà della classe interna
        SwPaginaModificata_internal = True

        'Attribuisco gli eventi MouseDown, MouseMove e MouseUp all'oggetto in modo da poterlo spostare
        'e ridimensionare

        AddHandler Ogg.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler Ogg.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler Ogg.MouseUp, AddressOf OggettoGrafico_MouseUp

        Ogg.Cursor = System.Windows.Forms.Cursors.SizeAll

        'Attribuisco la posizione dell'oggetto in modo che appaia dove ho registrato l'ultimo click sulla
        'base
        'Se il contextmenu si attiva con il tasto destro (più funzionale) devo utilizzare la variabile
        'PosizioneMouse e disattivare il risultato proveniente da "CaricaPosizionaleUltimoClick"

        Ogg.Left = PosizioneMouse_internal.X
        Ogg.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(Ogg)

        AttribuisciValoriInizialiOggettoTextBox(Ogg)

    End Sub

    ''' <summary>
    ''' Adds the external supplier description field. It is the first of six supplier fields:
    ''' description, address, phone, e-mail, web site and notes.
    ''' </summary>
    Private Overloads Sub MenuElementoChiamataSupportoEsternoFornitoreDescrizione_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuElementoChiamataSupportoEsternoFornitoreDescrizione.Click

        Dim Ogg As New OggettoTextBoxTicketDescrizioneFornitoreSupporto

        Ogg.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")

        'Impostiamo che vi siano state modifiche alla pagina
        '(Da mettere attivare ogni volta che viene chiamato un metodo per la 
        'Da esterno si rimanda all'overloading della variabile SwPaginaModificata
        'La presente chiamata verrà utilizzata là mai si utilizzi qualche metodo
        'e qualche propietà della classe interna
        SwPaginaModificata_internal = True

        'Attribuisco gli eventi MouseDown, MouseMove e MouseUp all'oggetto in modo da poterlo spostare
        'e ridimensionare

        AddHandler Ogg.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler Ogg.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler Ogg.MouseUp, AddressOf OggettoGrafico_MouseUp

        Ogg.Cursor = System.Windows.Forms.Cursors.SizeAll

        'Attribuisco la posizione dell'oggetto in modo che appaia dove ho registrato l'ultimo click sulla
        'base
        'Se il contextmenu si attiva con il tasto destro (più funzionale) devo utilizzare la variabile
        'PosizioneMouse e disattivare il risultato proveniente da "CaricaPosizionaleUltimoClick"

        Ogg.Left = PosizioneMouse_internal.X
        Ogg.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(Ogg)

        AttribuisciValoriInizialiOggettoTextBox(Ogg)

    End Sub

    ''' <summary>
    ''' Adds the external supplier address field.
    ''' </summary>
    Private Overloads Sub MenuElementoChiamataSupportoEsternoFornitoreIndirizzo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuElementoChiamataSupportoEsternoFornitoreIndirizzo.Click

        Dim Ogg As New OggettoTextBoxTicketIndirizzoFornitoreSupporto

        Ogg.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")

        'Impostiamo che vi siano state modifiche alla pagina
        '(Da mettere attivare ogni volta che viene chiamato un metodo per la 
        'Da esterno si rimanda all'overloading della variabile SwPaginaModificata
        'La presente chiamata verrà utilizzata là mai si utilizzi qualche metodo
        'e qualche propietà della classe interna
        SwPaginaModificata_internal = True

        'Attribuisco gli eventi MouseDown, MouseMove e MouseUp all'oggetto in modo da poterlo spostare
        'e ridimensionare

        AddHandler Ogg.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler Ogg.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler Ogg.MouseUp, AddressOf OggettoGrafico_MouseUp

        Ogg.Cursor = System.Windows.Forms.Cursors.SizeAll

        'Attribuisco la posizione dell'oggetto in modo che appaia dove ho registrato l'ultimo click sulla
        'base
        'Se il contextmenu si attiva con il tasto destro (più funzionale) devo utilizzare la variabile
        'PosizioneMouse e disattivare il risultato proveniente da "CaricaPosizionaleUltimoClick"

        Ogg.Left = PosizioneMouse_internal.X
        Ogg.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(Ogg)

        AttribuisciValoriInizialiOggettoTextBox(Ogg)

    End Sub

    ''' <summary>
    ''' Adds the external supplier phone field.
    ''' </summary>
    Private Overloads Sub MenuElementoChiamataSupportoEsternoFornitoreTelefono_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuElementoChiamataSupportoEsternoFornitoreTelefono.Click

        Dim Ogg As New OggettoTextBoxTicketTelefonoFornitoreSupporto

        Ogg.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")

        'Impostiamo che vi siano state modifiche alla pagina
        '(Da mettere attivare ogni volta che viene chiamato un metodo per la 
        'Da esterno si rimanda all'overloading della variabile SwPaginaModificata
        'La presente chiamata verrà utilizzata là mai si utilizzi qualche metodo
        'e qualche propietà della classe interna
        SwPaginaModificata_internal = True

        'Attribuisco gli eventi MouseDown, MouseMove e MouseUp all'oggetto in modo da poterlo spostare
        'e ridimensionare

        AddHandler Ogg.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler Ogg.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler Ogg.MouseUp, AddressOf OggettoGrafico_MouseUp

        Ogg.Cursor = System.Windows.Forms.Cursors.SizeAll

        'Attribuisco la posizione dell'oggetto in modo che appaia dove ho registrato l'ultimo click sulla
        'base
        'Se il contextmenu si attiva con il tasto destro (più funzionale) devo utilizzare la variabile
        'PosizioneMouse e disattivare il risultato proveniente da "CaricaPosizionaleUltimoClick"

        Ogg.Left = PosizioneMouse_internal.X
        Ogg.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(Ogg)

        AttribuisciValoriInizialiOggettoTextBox(Ogg)

    End Sub

    ''' <summary>
    ''' Adds the external supplier e-mail field. The class name uses a lower-case e in eMail,
    ''' and it must be written exactly that way here.
    ''' </summary>
    Private Overloads Sub MenuElementoChiamataSupportoEsternoFornitoreEmail_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuElementoChiamataSupportoEsternoFornitoreEmail.Click

        Dim Ogg As New OggettoTextBoxTicketeMailFornitoreSupporto

        Ogg.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")

        'Impostiamo che vi siano state modifiche alla pagina
        '(Da mettere attivare ogni volta che viene chiamato un metodo per la 
        'Da esterno si rimanda all'overloading della variabile SwPaginaModificata
        'La presente chiamata verrà utilizzata là mai si utilizzi qualche metodo
        'e qualche propietà della classe interna
        SwPaginaModificata_internal = True

        'Attribuisco gli eventi MouseDown, MouseMove e MouseUp all'oggetto in modo da poterlo spostare
        'e ridimensionare

        AddHandler Ogg.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler Ogg.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler Ogg.MouseUp, AddressOf OggettoGrafico_MouseUp

        Ogg.Cursor = System.Windows.Forms.Cursors.SizeAll

        'Attribuisco la posizione dell'oggetto in modo che appaia dove ho registrato l'ultimo click sulla
        'base
        'Se il contextmenu si attiva con il tasto destro (più funzionale) devo utilizzare la variabile
        'PosizioneMouse e disattivare il risultato proveniente da "CaricaPosizionaleUltimoClick"

        Ogg.Left = PosizioneMouse_internal.X
        Ogg.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(Ogg)

        AttribuisciValoriInizialiOggettoTextBox(Ogg)

    End Sub

    ''' <summary>
    ''' Adds the external supplier web site field.
    ''' </summary>
    Private Overloads Sub MenuElementoChiamataSupportoEsternoFornitoreSitoWeb_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuElementoChiamataSupportoEsternoFornitoreSitoWeb.Click

        Dim Ogg As New OggettoTextBoxTicketSitoWebFornitoreSupporto

        Ogg.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")

        'Impostiamo che vi siano state modifiche alla pagina
        '(Da mettere attivare ogni volta che viene chiamato un metodo per la 
        'Da esterno si rimanda all'overloading della variabile SwPaginaModificata
        'La presente chiamata verrà utilizzata là mai si utilizzi qualche metodo
        'e qualche propietà della classe interna
        SwPaginaModificata_internal = True

        'Attribuisco gli eventi MouseDown, MouseMove e MouseUp all'oggetto in modo da poterlo spostare
        'e ridimensionare

        AddHandler Ogg.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler Ogg.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler Ogg.MouseUp, AddressOf OggettoGrafico_MouseUp

        Ogg.Cursor = System.Windows.Forms.Cursors.SizeAll

        'Attribuisco la posizione dell'oggetto in modo che appaia dove ho registrato l'ultimo click sulla
        'base
        'Se il contextmenu si attiva con il tasto destro (più funzionale) devo utilizzare la variabile
        'PosizioneMouse e disattivare il risultato proveniente da "CaricaPosizionaleUltimoClick"

        Ogg.Left = PosizioneMouse_internal.X
        Ogg.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(Ogg)

        AttribuisciValoriInizialiOggettoTextBox(Ogg)

    End Sub

    ''' <summary>
    ''' Adds the external supplier notes field.
    ''' </summary>
    Private Overloads Sub MenuElementoChiamataSupportoEsternoFornitoreNote_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuElementoChiamataSupportoEsternoFornitoreNote.Click

        Dim Ogg As New OggettoTextBoxTicketNoteFornitoreSupporto

        Ogg.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")

        'Impostiamo che vi siano state modifiche alla pagina
        '(Da mettere attivare ogni volta che viene chiamato un metodo per la 
        'Da esterno si rimanda all'overloading della variabile SwPaginaModificata
        'La presente chiamata verrà utilizzata là mai si utilizzi qualche metodo
        'e qualche propietà della classe interna
        SwPaginaModificata_internal = True

        'Attribuisco gli eventi MouseDown, MouseMove e MouseUp all'oggetto in modo da poterlo spostare
        'e ridimensionare

        AddHandler Ogg.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler Ogg.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler Ogg.MouseUp, AddressOf OggettoGrafico_MouseUp

        Ogg.Cursor = System.Windows.Forms.Cursors.SizeAll

        'Attribuisco la posizione dell'oggetto in modo che appaia dove ho registrato l'ultimo click sulla
        'base
        'Se il contextmenu si attiva con il tasto destro (più funzionale) devo utilizzare la variabile
        'PosizioneMouse e disattivare il risultato proveniente da "CaricaPosizionaleUltimoClick"

        Ogg.Left = PosizioneMouse_internal.X
        Ogg.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(Ogg)

        AttribuisciValoriInizialiOggettoTextBox(Ogg)

    End Sub

    ''' <summary>
    ''' Adds the contract description field. It is the first of five contract fields:
    ''' description, type, expiry date, remaining tickets and notes.
    ''' </summary>
    Private Overloads Sub MenuElementoChiamataSupportoEsternoContrattoDescrizione_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuElementoChiamataSupportoEsternoContrattoDescrizione.Click

        Dim Ogg As New OggettoTextBoxTicketContrattoDescrizione

        Ogg.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")

        'Impostiamo che vi siano state modifiche alla pagina
        '(Da mettere attivare ogni volta che viene chiamato un metodo per la 
        'Da esterno si rimanda all'overloading della variabile SwPaginaModificata
        'La presente chiamata verrà utilizzata là mai si utilizzi qualche metodo
        'e qualche propietà della classe interna
        SwPaginaModificata_internal = True

        'Attribuisco gli eventi MouseDown, MouseMove e MouseUp all'oggetto in modo da poterlo spostare
        'e ridimensionare

        AddHandler Ogg.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler Ogg.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler Ogg.MouseUp, AddressOf OggettoGrafico_MouseUp

        Ogg.Cursor = System.Windows.Forms.Cursors.SizeAll

        'Attribuisco la posizione dell'oggetto in modo che appaia dove ho registrato l'ultimo click sulla
        'base
        'Se il contextmenu si attiva con il tasto destro (più funzionale) devo utilizzare la variabile
        'PosizioneMouse e disattivare il risultato proveniente da "CaricaPosizionaleUltimoClick"

        Ogg.Left = PosizioneMouse_internal.X
        Ogg.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(Ogg)

        AttribuisciValoriInizialiOggettoTextBox(Ogg)

    End Sub

    ''' <summary>
    ''' Adds the contract type field. It creates the ContrattoDescrizioneTipo element, not
    ''' ContrattoDescrizione.
    ''' </summary>
    Private Overloads Sub MenuElementoChiamataSupportoEsternoContrattoTipo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuElementoChiamataSupportoEsternoContrattoTipo.Click

        Dim Ogg As New OggettoTextBoxTicketContrattoDescrizioneTipo

        Ogg.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")

        'Impostiamo che vi siano state modifiche alla pagina
        '(Da mettere attivare ogni volta che viene chiamato un metodo per la 
        'Da esterno si rimanda all'overloading della variabile SwPaginaModificata
        'La presente chiamata verrà utilizzata là mai si utilizzi qualche metodo
        'e qualche propietà della classe interna
        SwPaginaModificata_internal = True

        'Attribuisco gli eventi MouseDown, MouseMove e MouseUp all'oggetto in modo da poterlo spostare
        'e ridimensionare

        AddHandler Ogg.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler Ogg.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler Ogg.MouseUp, AddressOf OggettoGrafico_MouseUp

        Ogg.Cursor = System.Windows.Forms.Cursors.SizeAll

        'Attribuisco la posizione dell'oggetto in modo che appaia dove ho registrato l'ultimo click sulla
        'base
        'Se il contextmenu si attiva con il tasto destro (più funzionale) devo utilizzare la variabile
        'PosizioneMouse e disattivare il risultato proveniente da "CaricaPosizionaleUltimoClick"

        Ogg.Left = PosizioneMouse_internal.X
        Ogg.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(Ogg)

        AttribuisciValoriInizialiOggettoTextBox(Ogg)

    End Sub

    ''' <summary>
    ''' Adds the contract expiry date field. It is placed and initialised exactly like the plain
    ''' text fields, with the same text-box defaults.
    ''' </summary>
    Private Overloads Sub MenuElementoChiamataSupportoEsternoContrattoDataScadenza_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuElementoChiamataSupportoEsternoContrattoDataScadenza.Click

        Dim Ogg As New OggettoTextBoxTicketContrattoDataScadenza

        Ogg.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")

        'Impostiamo che vi siano state modifiche alla pagina
        '(Da mettere attivare ogni volta che viene chiamato un metodo per la 
        'Da esterno si rimanda all'overloading della variabile SwPaginaModificata
        'La presente chiamata verrà utilizzata là mai si utilizzi qualche metodo
        'e qualche propietà della classe interna
        SwPaginaModificata_internal = True

        'Attribuisco gli eventi MouseDown, MouseMove e MouseUp all'oggetto in modo da poterlo spostare
        'e ridimensionare

        AddHandler Ogg.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler Ogg.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler Ogg.MouseUp, AddressOf OggettoGrafico_MouseUp

        Ogg.Cursor = System.Windows.Forms.Cursors.SizeAll

        'Attribuisco la posizione dell'oggetto in modo che appaia dove ho registrato l'ultimo click sulla
        'base
        'Se il contextmenu si attiva con il tasto destro (più funzionale) devo utilizzare la variabile
        'PosizioneMouse e disattivare il risultato proveniente da "CaricaPosizionaleUltimoClick"

        Ogg.Left = PosizioneMouse_internal.X
        Ogg.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(Ogg)

        AttribuisciValoriInizialiOggettoTextBox(Ogg)

    End Sub

    ''' <summary>
    ''' Adds the contract remaining-tickets field. Like the expiry date, it goes through the
    ''' text-box path, not a separate numeric one.
    ''' </summary>
    Private Overloads Sub MenuElementoChiamataSupportoEsternoContrattoTicketResidui_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuElementoChiamataSupportoEsternoContrattoTicketResidui.Click

        Dim Ogg As New OggettoTextBoxTicketContrattoTicketResidui

        Ogg.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")

        'Impostiamo che vi siano state modifiche alla pagina
        '(Da mettere attivare ogni volta che viene chiamato un metodo per la 
        'Da esterno si rimanda all'overloading della variabile SwPaginaModificata
        'La presente chiamata verrà utilizzata là mai si utilizzi qualche metodo
        'e qualche propietà della classe interna
        SwPaginaModificata_internal = True

        'Attribuisco gli eventi MouseDown, MouseMove e MouseUp all'oggetto in modo da poterlo spostare
        'e ridimensionare

        AddHandler Ogg.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler Ogg.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler Ogg.MouseUp, AddressOf OggettoGrafico_MouseUp

        Ogg.Cursor = System.Windows.Forms.Cursors.SizeAll

        'Attribuisco la posizione dell'oggetto in modo che appaia dove ho registrato l'ultimo click sulla
        'base
        'Se il contextmenu si attiva con il tasto destro (più funzionale) devo utilizzare la variabile
        'PosizioneMouse e disattivare il risultato proveniente da "CaricaPosizionaleUltimoClick"

        Ogg.Left = PosizioneMouse_internal.X
        Ogg.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(Ogg)

        AttribuisciValoriInizialiOggettoTextBox(Ogg)

    End Sub

    ''' <summary>
    ''' Adds the contract notes field.
    ''' </summary>
    Private Overloads Sub MenuElementoChiamataSupportoEsternoContrattoNote_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuElementoChiamataSupportoEsternoContrattoNote.Click

        Dim Ogg As New OggettoTextBoxTicketContrattoNote

        Ogg.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")

        'Impostiamo che vi siano state modifiche alla pagina
        '(Da mettere attivare ogni volta che viene chiamato un metodo per la 
        'Da esterno si rimanda all'overloading della variabile SwPaginaModificata
        'La presente chiamata verrà utilizzata là mai si utilizzi qualche metodo
        'e qualche propietà della classe interna
        SwPaginaModificata_internal = True

        'Attribuisco gli eventi MouseDown, MouseMove e MouseUp all'oggetto in modo da poterlo spostare
        'e ridimensionare

        AddHandler Ogg.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler Ogg.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler Ogg.MouseUp, AddressOf OggettoGrafico_MouseUp

        Ogg.Cursor = System.Windows.Forms.Cursors.SizeAll

        'Attribuisco la posizione dell'oggetto in modo che appaia dove ho registrato l'ultimo click sulla
        'base
        'Se il contextmenu si attiva con il tasto destro (più funzionale) devo utilizzare la variabile
        'PosizioneMouse e disattivare il risultato proveniente da "CaricaPosizionaleUltimoClick"

        Ogg.Left = PosizioneMouse_internal.X
        Ogg.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(Ogg)

        AttribuisciValoriInizialiOggettoTextBox(Ogg)

    End Sub

    ''' <summary>
    ''' Adds the priority description field. The menu item and the class both contain an
    ''' accented character, so both names must be matched character for character.
    ''' </summary>
    Private Overloads Sub MenuElementoChiamataSupportoEsternoPrioritàDescrizione_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuElementoChiamataSupportoEsternoPrioritàDescrizione.Click

        Dim Ogg As New OggettoTextBoxTicketDescrizionePriorità

        Ogg.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")

        'Impostiamo che vi siano state modifiche alla pagina
        '(Da mettere attivare ogni volta che viene chiamato un metodo per la 
        'Da esterno si rimanda all'overloading della variabile SwPaginaModificata
        'La presente chiamata verrà utilizzata là mai si utilizzi qualche metodo
        'e qualche propietà della classe interna
        SwPaginaModificata_internal = True

        'Attribuisco gli eventi MouseDown, MouseMove e MouseUp all'oggetto in modo da poterlo spostare
        'e ridimensionare

        AddHandler Ogg.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler Ogg.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler Ogg.MouseUp, AddressOf OggettoGrafico_MouseUp

        Ogg.Cursor = System.Windows.Forms.Cursors.SizeAll

        'Attribuisco la posizione dell'oggetto in modo che appaia dove ho registrato l'ultimo click sulla
        'base
        'Se il contextmenu si attiva con il tasto destro (più funzionale) devo utilizzare la variabile
        'PosizioneMouse e disattivare il risultato proveniente da "CaricaPosizionaleUltimoClick"

        Ogg.Left = PosizioneMouse_internal.X
        Ogg.Top = PosizioneMouse_internal.Y

        ' As in every text handler, the element is on the panel before its text defaults are
        ' applied on the next step. The page was already marked as changed earlier, so a
        ' failure in that call still leaves an element on the page and the flag set.
        PanelPagina.Controls.Add(Ogg)

        AttribuisciValoriInizialiOggettoTextBox(Ogg)

    End Sub

End Class
