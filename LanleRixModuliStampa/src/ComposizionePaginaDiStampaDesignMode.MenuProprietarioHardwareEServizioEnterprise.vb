Partial Public Class ComposizionePaginaDiStampaDesignMode
    Inherits System.Windows.Forms.UserControl

#Region "Private Variables"

#End Region

#Region "Form Variables"

#End Region

#Region "Procedure Oggetto Hardware Proprietario Flag Flag 2"

    ''' <summary>
    ''' Places the description of hardware owner flag 2 as a new draggable text field at
    ''' PosizioneMouse_internal. Every text field handler in this file repeats the same steps, so a
    ''' change to the placement sequence must be made in each one.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareProprietarioFlagFlag2Descrizione_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareProprietarioFlagFlag2Descrizione.Click

        Dim OggettoTag As OggettoTextBoxOggettoHardwareProprietarioDescrizioneFlag2
        OggettoTag = New OggettoTextBoxOggettoHardwareProprietarioDescrizioneFlag2
        OggettoTag.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        ' The page is marked changed straight after initialisation, before the handlers are
        ' attached and before the panel add. If a later step throws, the flag stays True even
        ' though no field reached the panel.
        SwPaginaModificata_internal = True

        ' Aggiunge gli handler per gestire gli eventi del mouse
        AddHandler OggettoTag.MouseDown, AddressOf OggettoGrafico_MouseDown
        ' All placed fields share the same three OggettoGrafico handlers, so those handlers can
        ' only tell which field is being dragged from sender. Each click creates a new control
        ' with its own set of handlers. Clicking the same menu item twice places two independent
        ' fields.
        AddHandler OggettoTag.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler OggettoTag.MouseUp, AddressOf OggettoGrafico_MouseUp

        ' The SizeAll cursor marks the field as draggable. It is set on each control, so it shows
        ' only while the pointer is over that field.
        OggettoTag.Cursor = Cursors.SizeAll

        ' Position is assigned before Controls.Add, so the field appears at the mouse point as
        ' soon as it joins the panel. Width and height are not set here; the text box defaults
        ' come from the call after the add.
        OggettoTag.Left = PosizioneMouse_internal.X
        OggettoTag.Top = PosizioneMouse_internal.Y

        ' Aggiunge il controllo al pannello
        Me.PanelPagina.Controls.Add(OggettoTag)

        ' Richiama la procedura che imposta l'altezza e larghezza del controllo di default.
        AttribuisciValoriInizialiOggettoTextBox(OggettoTag)


    End Sub

    ''' <summary>
    ''' Places the notes of hardware owner flag 2, using the same sequence as the flag 2
    ''' description.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareProprietarioFlagFlag2Note_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareProprietarioFlagFlag2Note.Click

        Dim OggettoTag As OggettoTextBoxOggettoHardwareProprietarioNoteFlag2
        OggettoTag = New OggettoTextBoxOggettoHardwareProprietarioNoteFlag2
        OggettoTag.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        SwPaginaModificata_internal = True

        ' Aggiunge gli handler per gestire gli eventi del mouse
        AddHandler OggettoTag.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler OggettoTag.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler OggettoTag.MouseUp, AddressOf OggettoGrafico_MouseUp

        OggettoTag.Cursor = Cursors.SizeAll

        OggettoTag.Left = PosizioneMouse_internal.X
        OggettoTag.Top = PosizioneMouse_internal.Y

        ' Aggiunge il controllo al pannello
        Me.PanelPagina.Controls.Add(OggettoTag)

        ' Richiama la procedura che imposta l'altezza e larghezza del controllo di default.
        AttribuisciValoriInizialiOggettoTextBox(OggettoTag)


    End Sub

#End Region

#Region "Procedure Oggetto Hardware Proprietario Flag Flag 3"

    ''' <summary>
    ''' Places the description of hardware owner flag 3 as a draggable text field at the mouse
    ''' point.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareProprietarioFlagFlag3Descrizione_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareProprietarioFlagFlag3Descrizione.Click

        Dim OggettoTag As OggettoTextBoxOggettoHardwareProprietarioDescrizioneFlag3
        OggettoTag = New OggettoTextBoxOggettoHardwareProprietarioDescrizioneFlag3
        OggettoTag.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        SwPaginaModificata_internal = True

        ' Aggiunge gli handler per gestire gli eventi del mouse
        AddHandler OggettoTag.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler OggettoTag.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler OggettoTag.MouseUp, AddressOf OggettoGrafico_MouseUp

        OggettoTag.Cursor = Cursors.SizeAll

        OggettoTag.Left = PosizioneMouse_internal.X
        OggettoTag.Top = PosizioneMouse_internal.Y

        ' Aggiunge il controllo al pannello
        Me.PanelPagina.Controls.Add(OggettoTag)

        ' Richiama la procedura che imposta l'altezza e larghezza del controllo di default.
        AttribuisciValoriInizialiOggettoTextBox(OggettoTag)


    End Sub

    ''' <summary>
    ''' Places the notes of hardware owner flag 3, using the same sequence as the flag 3
    ''' description.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareProprietarioFlagFlag3Note_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareProprietarioFlagFlag3Note.Click

        Dim OggettoTag As OggettoTextBoxOggettoHardwareProprietarioNoteFlag3
        OggettoTag = New OggettoTextBoxOggettoHardwareProprietarioNoteFlag3
        OggettoTag.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        SwPaginaModificata_internal = True

        ' Aggiunge gli handler per gestire gli eventi del mouse
        AddHandler OggettoTag.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler OggettoTag.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler OggettoTag.MouseUp, AddressOf OggettoGrafico_MouseUp

        OggettoTag.Cursor = Cursors.SizeAll

        OggettoTag.Left = PosizioneMouse_internal.X
        OggettoTag.Top = PosizioneMouse_internal.Y

        ' Aggiunge il controllo al pannello
        Me.PanelPagina.Controls.Add(OggettoTag)

        ' Richiama la procedura che imposta l'altezza e larghezza del controllo di default.
        AttribuisciValoriInizialiOggettoTextBox(OggettoTag)


    End Sub

#End Region

#Region "Procedure Oggetto Hardware Proprietario Posizione Area"

    ''' <summary>
    ''' The Area menu item creates the DescrizioneArea text field class. Menu and class names
    ''' differ, so trace this field by its class name.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareProprietarioPosizioneArea_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareProprietarioPosizioneArea.Click

        Dim OggettoTag As OggettoTextBoxOggettoHardwareProprietarioDescrizioneArea
        OggettoTag = New OggettoTextBoxOggettoHardwareProprietarioDescrizioneArea
        OggettoTag.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        SwPaginaModificata_internal = True

        ' Aggiunge gli handler per gestire gli eventi del mouse
        AddHandler OggettoTag.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler OggettoTag.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler OggettoTag.MouseUp, AddressOf OggettoGrafico_MouseUp

        OggettoTag.Cursor = Cursors.SizeAll

        OggettoTag.Left = PosizioneMouse_internal.X
        OggettoTag.Top = PosizioneMouse_internal.Y

        ' Aggiunge il controllo al pannello
        Me.PanelPagina.Controls.Add(OggettoTag)

        ' Richiama la procedura che imposta l'altezza e larghezza del controllo di default.
        AttribuisciValoriInizialiOggettoTextBox(OggettoTag)


    End Sub

#End Region

#Region "Procedure Oggetto Hardware Proprietario Posizione Sito"

    ''' <summary>
    ''' The Sito menu item creates the DescrizioneSito text field at the mouse point and marks the
    ''' page changed.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareProprietarioPosizioneSito_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareProprietarioPosizioneSito.Click

        Dim OggettoTag As OggettoTextBoxOggettoHardwareProprietarioDescrizioneSito
        OggettoTag = New OggettoTextBoxOggettoHardwareProprietarioDescrizioneSito
        OggettoTag.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        SwPaginaModificata_internal = True

        ' Aggiunge gli handler per gestire gli eventi del mouse
        AddHandler OggettoTag.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler OggettoTag.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler OggettoTag.MouseUp, AddressOf OggettoGrafico_MouseUp

        OggettoTag.Cursor = Cursors.SizeAll

        OggettoTag.Left = PosizioneMouse_internal.X
        OggettoTag.Top = PosizioneMouse_internal.Y

        ' Aggiunge il controllo al pannello
        Me.PanelPagina.Controls.Add(OggettoTag)

        ' Richiama la procedura che imposta l'altezza e larghezza del controllo di default.
        AttribuisciValoriInizialiOggettoTextBox(OggettoTag)

    End Sub

#End Region

#Region "Procedure Oggetto Hardware Proprietario Posizione Building"

    ''' <summary>
    ''' The Building menu item creates the DescrizioneBuilding text field. Its placement and default
    ''' size follow the other location fields.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareProprietarioPosizioneBuilding_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareProprietarioPosizioneBuilding.Click

        Dim OggettoTag As OggettoTextBoxOggettoHardwareProprietarioDescrizioneBuilding
        OggettoTag = New OggettoTextBoxOggettoHardwareProprietarioDescrizioneBuilding
        OggettoTag.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        SwPaginaModificata_internal = True

        ' Aggiunge gli handler per gestire gli eventi del mouse
        AddHandler OggettoTag.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler OggettoTag.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler OggettoTag.MouseUp, AddressOf OggettoGrafico_MouseUp

        OggettoTag.Cursor = Cursors.SizeAll

        OggettoTag.Left = PosizioneMouse_internal.X
        OggettoTag.Top = PosizioneMouse_internal.Y

        ' Aggiunge il controllo al pannello
        Me.PanelPagina.Controls.Add(OggettoTag)

        ' Richiama la procedura che imposta l'altezza e larghezza del controllo di default.
        AttribuisciValoriInizialiOggettoTextBox(OggettoTag)


    End Sub

#End Region

#Region "Procedure Oggetto Hardware Proprietario Posizione Piano"

    ''' <summary>
    ''' The Piano menu item creates the DescrizionePiano text field at the mouse point.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareProprietarioPosizionePiano_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareProprietarioPosizionePiano.Click

        Dim OggettoTag As OggettoTextBoxOggettoHardwareProprietarioDescrizionePiano
        OggettoTag = New OggettoTextBoxOggettoHardwareProprietarioDescrizionePiano
        OggettoTag.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        SwPaginaModificata_internal = True

        ' Aggiunge gli handler per gestire gli eventi del mouse
        AddHandler OggettoTag.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler OggettoTag.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler OggettoTag.MouseUp, AddressOf OggettoGrafico_MouseUp

        OggettoTag.Cursor = Cursors.SizeAll

        OggettoTag.Left = PosizioneMouse_internal.X
        OggettoTag.Top = PosizioneMouse_internal.Y

        ' Aggiunge il controllo al pannello
        Me.PanelPagina.Controls.Add(OggettoTag)

        ' Richiama la procedura che imposta l'altezza e larghezza del controllo di default.
        AttribuisciValoriInizialiOggettoTextBox(OggettoTag)


    End Sub

#End Region

#Region "Procedure Oggetto Hardware Proprietario Posizione Room"

    ''' <summary>
    ''' The Room menu item creates the DescrizioneRoom text field. It is the last of the hardware
    ''' owner location fields in this file.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareProprietarioPosizioneRoom_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareProprietarioPosizioneRoom.Click

        Dim OggettoTag As OggettoTextBoxOggettoHardwareProprietarioDescrizioneRoom
        OggettoTag = New OggettoTextBoxOggettoHardwareProprietarioDescrizioneRoom
        OggettoTag.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        SwPaginaModificata_internal = True

        ' Aggiunge gli handler per gestire gli eventi del mouse
        AddHandler OggettoTag.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler OggettoTag.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler OggettoTag.MouseUp, AddressOf OggettoGrafico_MouseUp

        OggettoTag.Cursor = Cursors.SizeAll

        OggettoTag.Left = PosizioneMouse_internal.X
        OggettoTag.Top = PosizioneMouse_internal.Y

        ' Aggiunge il controllo al pannello
        Me.PanelPagina.Controls.Add(OggettoTag)

        ' Richiama la procedura che imposta l'altezza e larghezza del controllo di default.
        AttribuisciValoriInizialiOggettoTextBox(OggettoTag)

    End Sub

#End Region

#Region "Procedure Servizio Enterprise Descrizione Gruppo Di Servizi"

    ''' <summary>
    ''' Places the enterprise service group description as a draggable text field. Its default size
    ''' comes from the text box routine after the add.
    ''' </summary>
    Private Sub MenuElementoServizioEnterpriseDescrizioneGruppoDiServizi_Click(sender As Object, e As EventArgs) Handles MenuElementoServizioEnterpriseDescrizioneGruppoDiServizi.Click

        Dim OggettoTag As OggettoTextBoxServizioEnterpriseDescrizioneGruppoDiServizi
        OggettoTag = New OggettoTextBoxServizioEnterpriseDescrizioneGruppoDiServizi
        OggettoTag.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        SwPaginaModificata_internal = True


        ' Aggiunge gli handler per gestire gli eventi del mouse
        AddHandler OggettoTag.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler OggettoTag.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler OggettoTag.MouseUp, AddressOf OggettoGrafico_MouseUp

        OggettoTag.Cursor = Cursors.SizeAll

        OggettoTag.Left = PosizioneMouse_internal.X
        OggettoTag.Top = PosizioneMouse_internal.Y

        ' Aggiunge il controllo al pannello
        Me.PanelPagina.Controls.Add(OggettoTag)

        ' Richiama la procedura che imposta l'altezza e larghezza del controllo di default.
        AttribuisciValoriInizialiOggettoTextBox(OggettoTag)

    End Sub

#End Region

#Region "Procedure Servizio Enterprise Descrizione"

    ''' <summary>
    ''' Places the enterprise service description as a draggable text field at the mouse point.
    ''' </summary>
    Private Sub MenuElementoServizioEnterpriseDescrizione_Click(sender As Object, e As EventArgs) Handles MenuElementoServizioEnterpriseDescrizione.Click

        Dim OggettoTag As OggettoTextBoxServizioEnterpriseDescrizione
        OggettoTag = New OggettoTextBoxServizioEnterpriseDescrizione
        OggettoTag.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        SwPaginaModificata_internal = True


        ' Aggiunge gli handler per gestire gli eventi del mouse
        AddHandler OggettoTag.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler OggettoTag.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler OggettoTag.MouseUp, AddressOf OggettoGrafico_MouseUp

        OggettoTag.Cursor = Cursors.SizeAll

        OggettoTag.Left = PosizioneMouse_internal.X
        OggettoTag.Top = PosizioneMouse_internal.Y

        ' Aggiunge il controllo al pannello
        Me.PanelPagina.Controls.Add(OggettoTag)

        ' Richiama la procedura che imposta l'altezza e larghezza del controllo di default.
        AttribuisciValoriInizialiOggettoTextBox(OggettoTag)


    End Sub

#End Region

#Region "Procedure Servizio Enterprise Icona Servizio Enterprise"

    ''' <summary>
    ''' Places the enterprise service icon as an image control. It takes a fixed size instead of the
    ''' text box defaults.
    ''' </summary>
    Private Sub MenuElementoServizioEnterpriseIconaServizioEnterprise_Click(sender As Object, e As EventArgs) Handles MenuElementoServizioEnterpriseIconaServizioEnterprise.Click

        Dim OggettoTag As OggettoImmagineServizioEnterpriseIconaServizioEnterprise
        OggettoTag = New OggettoImmagineServizioEnterpriseIconaServizioEnterprise
        OggettoTag.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        SwPaginaModificata_internal = True

        ' Aggiunge gli handler per gestire gli eventi del mouse
        AddHandler OggettoTag.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler OggettoTag.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler OggettoTag.MouseUp, AddressOf OggettoGrafico_MouseUp

        OggettoTag.Cursor = Cursors.SizeAll

        ' Imposta le dimensioni dell'immagine e la posizione iniziali
        OggettoTag.Width = 16
        OggettoTag.Height = 16
        OggettoTag.Left = PosizioneMouse_internal.X
        ' Position is set last for the icon but still before the add, so it appears at the mouse
        ' point with its 16 by 16 size already in place.
        OggettoTag.Top = PosizioneMouse_internal.Y

        ' Aggiunge l'immagine al pannello
        Me.PanelPagina.Controls.Add(OggettoTag)

    End Sub

#End Region

#Region "Procedure Servizio Enterprise Note"

    ''' <summary>
    ''' Places the enterprise service notes as a draggable text field, following the usual text
    ''' field sequence.
    ''' </summary>
    Private Sub MenuElementoServizioEnterpriseNote_Click(sender As Object, e As EventArgs) Handles MenuElementoServizioEnterpriseNote.Click

        Dim OggettoTag As OggettoTextBoxServizioEnterpriseNote
        OggettoTag = New OggettoTextBoxServizioEnterpriseNote
        OggettoTag.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")

        SwPaginaModificata_internal = True

        ' Aggiunge gli handler per gestire gli eventi del mouse
        AddHandler OggettoTag.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler OggettoTag.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler OggettoTag.MouseUp, AddressOf OggettoGrafico_MouseUp

        OggettoTag.Cursor = Cursors.SizeAll

        OggettoTag.Left = PosizioneMouse_internal.X
        OggettoTag.Top = PosizioneMouse_internal.Y

        ' Aggiunge il controllo al pannello
        Me.PanelPagina.Controls.Add(OggettoTag)

        ' Richiama la procedura che imposta l'altezza e larghezza del controllo di default.
        AttribuisciValoriInizialiOggettoTextBox(OggettoTag)

    End Sub

#End Region

#Region "Procedure Servizio Enterprise Centri di Costo Primo Livello"

    ''' <summary>
    ''' First level cost centres map to DescrizioneCentroCosto. The second level uses CentroSubCosto
    ''' and the third uses CentroSubSubCosto, so the level is read from the class name.
    ''' </summary>
    Private Sub MenuElementoServizioEnterpriseCentriDiCostoPrimoLivello_Click(sender As Object, e As EventArgs) Handles MenuElementoServizioEnterpriseCentriDiCostoPrimoLivello.Click

        Dim OggettoTag As OggettoTextBoxServizioEnterpriseDescrizioneCentroCosto
        OggettoTag = New OggettoTextBoxServizioEnterpriseDescrizioneCentroCosto
        OggettoTag.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        SwPaginaModificata_internal = True

        ' Aggiunge gli handler per gestire gli eventi del mouse
        AddHandler OggettoTag.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler OggettoTag.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler OggettoTag.MouseUp, AddressOf OggettoGrafico_MouseUp

        OggettoTag.Cursor = Cursors.SizeAll

        OggettoTag.Left = PosizioneMouse_internal.X
        OggettoTag.Top = PosizioneMouse_internal.Y

        ' Aggiunge il controllo al pannello
        Me.PanelPagina.Controls.Add(OggettoTag)

        ' Richiama la procedura che imposta l'altezza e larghezza del controllo di default.
        AttribuisciValoriInizialiOggettoTextBox(OggettoTag)


    End Sub

#End Region

#Region "Procedure Servizio Enterprise Centri di Costo Secondo Livello"

    ''' <summary>
    ''' Second level cost centre, using the CentroSubCosto class. Its placement is the same as the
    ''' first level.
    ''' </summary>
    Private Sub MenuElementoServizioEnterpriseCentriDiCostoSecondoLivello_Click(sender As Object, e As EventArgs) Handles MenuElementoServizioEnterpriseCentriDiCostoSecondoLivello.Click

        Dim OggettoTag As OggettoTextBoxServizioEnterpriseDescrizioneCentroSubCosto
        OggettoTag = New OggettoTextBoxServizioEnterpriseDescrizioneCentroSubCosto
        OggettoTag.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        SwPaginaModificata_internal = True


        ' Aggiunge gli handler per gestire gli eventi del mouse
        AddHandler OggettoTag.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler OggettoTag.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler OggettoTag.MouseUp, AddressOf OggettoGrafico_MouseUp

        OggettoTag.Cursor = Cursors.SizeAll

        OggettoTag.Left = PosizioneMouse_internal.X
        OggettoTag.Top = PosizioneMouse_internal.Y

        ' Aggiunge il controllo al pannello
        Me.PanelPagina.Controls.Add(OggettoTag)

        ' Richiama la procedura che imposta l'altezza e larghezza del controllo di default.
        AttribuisciValoriInizialiOggettoTextBox(OggettoTag)

    End Sub

#End Region

#Region "Procedure Servizio Enterprise Centri di Costo Terzo Livello"

    ''' <summary>
    ''' Third level cost centre, using the CentroSubSubCosto class. Its placement is the same as the
    ''' other levels.
    ''' </summary>
    Private Sub MenuElementoServizioEnterpriseCentriDiCostoTerzoLivello_Click(sender As Object, e As EventArgs) Handles MenuElementoServizioEnterpriseCentriDiCostoTerzoLivello.Click

        Dim OggettoTag As OggettoTextBoxServizioEnterpriseDescrizioneCentroSubSubCosto
        OggettoTag = New OggettoTextBoxServizioEnterpriseDescrizioneCentroSubSubCosto
        OggettoTag.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        SwPaginaModificata_internal = True

        ' Aggiunge gli handler per gestire gli eventi del mouse
        AddHandler OggettoTag.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler OggettoTag.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler OggettoTag.MouseUp, AddressOf OggettoGrafico_MouseUp

        OggettoTag.Cursor = Cursors.SizeAll

        OggettoTag.Left = PosizioneMouse_internal.X
        OggettoTag.Top = PosizioneMouse_internal.Y

        ' Aggiunge il controllo al pannello
        Me.PanelPagina.Controls.Add(OggettoTag)

        ' Richiama la procedura che imposta l'altezza e larghezza del controllo di default.
        AttribuisciValoriInizialiOggettoTextBox(OggettoTag)


    End Sub

#End Region

#Region "Procedure Servizio Enterprise Flag Flag 1"

    ''' <summary>
    ''' Places the description of enterprise service flag 1 as a draggable text field.
    ''' </summary>
    Private Sub MenuElementoServizioEnterpriseFlagFlag1Descrizione_Click(sender As Object, e As EventArgs) Handles MenuElementoServizioEnterpriseFlagFlag1Descrizione.Click

        Dim OggettoTag As OggettoTextBoxServizioEnterpriseDescrizioneFlag1
        OggettoTag = New OggettoTextBoxServizioEnterpriseDescrizioneFlag1
        OggettoTag.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        SwPaginaModificata_internal = True

        ' Aggiunge gli handler per gestire gli eventi del mouse
        AddHandler OggettoTag.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler OggettoTag.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler OggettoTag.MouseUp, AddressOf OggettoGrafico_MouseUp

        OggettoTag.Cursor = Cursors.SizeAll

        OggettoTag.Left = PosizioneMouse_internal.X
        OggettoTag.Top = PosizioneMouse_internal.Y

        ' Aggiunge il controllo al pannello
        Me.PanelPagina.Controls.Add(OggettoTag)

        ' Richiama la procedura che imposta l'altezza e larghezza del controllo di default.
        AttribuisciValoriInizialiOggettoTextBox(OggettoTag)


    End Sub

    ''' <summary>
    ''' Places the notes of enterprise service flag 1, using the same sequence as its description.
    ''' </summary>
    Private Sub MenuElementoServizioEnterpriseFlagFlag1Note_Click(sender As Object, e As EventArgs) Handles MenuElementoServizioEnterpriseFlagFlag1Note.Click

        Dim OggettoTag As OggettoTextBoxServizioEnterpriseNoteFlag1
        OggettoTag = New OggettoTextBoxServizioEnterpriseNoteFlag1
        OggettoTag.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        SwPaginaModificata_internal = True

        ' Aggiunge gli handler per gestire gli eventi del mouse
        AddHandler OggettoTag.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler OggettoTag.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler OggettoTag.MouseUp, AddressOf OggettoGrafico_MouseUp

        OggettoTag.Cursor = Cursors.SizeAll

        OggettoTag.Left = PosizioneMouse_internal.X
        OggettoTag.Top = PosizioneMouse_internal.Y

        ' Aggiunge il controllo al pannello
        Me.PanelPagina.Controls.Add(OggettoTag)

        ' Richiama la procedura che imposta l'altezza e larghezza del controllo di default.
        AttribuisciValoriInizialiOggettoTextBox(OggettoTag)


    End Sub

#End Region

#Region "Procedure Servizio Enterprise Flag Flag 2"

    ''' <summary>
    ''' Places the description of enterprise service flag 2 as a draggable text field.
    ''' </summary>
    Private Sub MenuElementoServizioEnterpriseFlagFlag2Descrizione_Click(sender As Object, e As EventArgs) Handles MenuElementoServizioEnterpriseFlagFlag2Descrizione.Click

        Dim OggettoTag As OggettoTextBoxServizioEnterpriseDescrizioneFlag2
        OggettoTag = New OggettoTextBoxServizioEnterpriseDescrizioneFlag2
        OggettoTag.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        SwPaginaModificata_internal = True

        ' Aggiunge gli handler per gestire gli eventi del mouse
        AddHandler OggettoTag.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler OggettoTag.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler OggettoTag.MouseUp, AddressOf OggettoGrafico_MouseUp

        OggettoTag.Cursor = Cursors.SizeAll

        OggettoTag.Left = PosizioneMouse_internal.X
        OggettoTag.Top = PosizioneMouse_internal.Y

        ' Aggiunge il controllo al pannello
        Me.PanelPagina.Controls.Add(OggettoTag)

        ' Richiama la procedura che imposta l'altezza e larghezza del controllo di default.
        AttribuisciValoriInizialiOggettoTextBox(OggettoTag)


    End Sub

    ''' <summary>
    ''' Places the notes of enterprise service flag 2, using the same sequence as its description.
    ''' </summary>
    Private Sub MenuElementoServizioEnterpriseFlagFlag2Note_Click(sender As Object, e As EventArgs) Handles MenuElementoServizioEnterpriseFlagFlag2Note.Click

        Dim OggettoTag As OggettoTextBoxServizioEnterpriseNoteFlag2
        OggettoTag = New OggettoTextBoxServizioEnterpriseNoteFlag2
        OggettoTag.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        SwPaginaModificata_internal = True

        ' Aggiunge gli handler per gestire gli eventi del mouse
        AddHandler OggettoTag.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler OggettoTag.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler OggettoTag.MouseUp, AddressOf OggettoGrafico_MouseUp

        OggettoTag.Cursor = Cursors.SizeAll

        OggettoTag.Left = PosizioneMouse_internal.X
        OggettoTag.Top = PosizioneMouse_internal.Y

        ' Aggiunge il controllo al pannello
        Me.PanelPagina.Controls.Add(OggettoTag)

        ' Richiama la procedura che imposta l'altezza e larghezza del controllo di default.
        AttribuisciValoriInizialiOggettoTextBox(OggettoTag)


    End Sub

#End Region

#Region "Procedure Servizio Enterprise Flag Flag 3"

    ''' <summary>
    ''' Places the description of enterprise service flag 3 as a draggable text field.
    ''' </summary>
    Private Sub MenuElementoServizioEnterpriseFlagFlag3Descrizione_Click(sender As Object, e As EventArgs) Handles MenuElementoServizioEnterpriseFlagFlag3Descrizione.Click

        Dim OggettoTag As OggettoTextBoxServizioEnterpriseDescrizioneFlag3
        OggettoTag = New OggettoTextBoxServizioEnterpriseDescrizioneFlag3
        OggettoTag.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        SwPaginaModificata_internal = True

        ' Aggiunge gli handler per gestire gli eventi del mouse
        AddHandler OggettoTag.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler OggettoTag.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler OggettoTag.MouseUp, AddressOf OggettoGrafico_MouseUp

        OggettoTag.Cursor = Cursors.SizeAll

        OggettoTag.Left = PosizioneMouse_internal.X
        OggettoTag.Top = PosizioneMouse_internal.Y

        ' Aggiunge il controllo al pannello
        Me.PanelPagina.Controls.Add(OggettoTag)

        ' Richiama la procedura che imposta l'altezza e larghezza del controllo di default.
        AttribuisciValoriInizialiOggettoTextBox(OggettoTag)


    End Sub

    ''' <summary>
    ''' Places the notes of enterprise service flag 3, using the same sequence as its description.
    ''' </summary>
    Private Sub MenuElementoServizioEnterpriseFlagFlag3Note_Click(sender As Object, e As EventArgs) Handles MenuElementoServizioEnterpriseFlagFlag3Note.Click

        Dim OggettoTag As OggettoTextBoxServizioEnterpriseNoteFlag3
        OggettoTag = New OggettoTextBoxServizioEnterpriseNoteFlag3
        OggettoTag.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        SwPaginaModificata_internal = True

        ' Aggiunge gli handler per gestire gli eventi del mouse
        AddHandler OggettoTag.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler OggettoTag.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler OggettoTag.MouseUp, AddressOf OggettoGrafico_MouseUp

        OggettoTag.Cursor = Cursors.SizeAll

        OggettoTag.Left = PosizioneMouse_internal.X
        OggettoTag.Top = PosizioneMouse_internal.Y

        ' Aggiunge il controllo al pannello
        Me.PanelPagina.Controls.Add(OggettoTag)

        ' Richiama la procedura che imposta l'altezza e larghezza del controllo di default.
        AttribuisciValoriInizialiOggettoTextBox(OggettoTag)


    End Sub

#End Region

#Region "Procedure Servizio Enterprise Proprietario Prefisso"

    ''' <summary>
    ''' Places the enterprise service owner prefix as a draggable text field at the mouse point.
    ''' </summary>
    Private Sub MenuElementoServizioEnterpriseProprietarioPrefisso_Click(sender As Object, e As EventArgs) Handles MenuElementoServizioEnterpriseProprietarioPrefisso.Click

        Dim OggettoTag As OggettoTextBoxServizioEnterpriseProprietarioPrefisso
        OggettoTag = New OggettoTextBoxServizioEnterpriseProprietarioPrefisso
        OggettoTag.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        SwPaginaModificata_internal = True

        ' Aggiunge gli handler per gestire gli eventi del mouse
        AddHandler OggettoTag.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler OggettoTag.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler OggettoTag.MouseUp, AddressOf OggettoGrafico_MouseUp

        OggettoTag.Cursor = Cursors.SizeAll

        OggettoTag.Left = PosizioneMouse_internal.X
        OggettoTag.Top = PosizioneMouse_internal.Y

        ' Aggiunge il controllo al pannello
        Me.PanelPagina.Controls.Add(OggettoTag)

        ' Richiama la procedura che imposta l'altezza e larghezza del controllo di default.
        AttribuisciValoriInizialiOggettoTextBox(OggettoTag)


    End Sub

#End Region

#Region "Procedure Servizio Enterprise Proprietario Descrizione"

    ''' <summary>
    ''' Places the enterprise service owner description as a draggable text field.
    ''' </summary>
    Private Sub MenuElementoServizioEnterpriseProprietarioDescrizione_Click(sender As Object, e As EventArgs) Handles MenuElementoServizioEnterpriseProprietarioDescrizione.Click

        Dim OggettoTag As OggettoTextBoxServizioEnterpriseProprietarioDescrizione
        OggettoTag = New OggettoTextBoxServizioEnterpriseProprietarioDescrizione
        OggettoTag.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        SwPaginaModificata_internal = True

        ' Aggiunge gli handler per gestire gli eventi del mouse
        AddHandler OggettoTag.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler OggettoTag.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler OggettoTag.MouseUp, AddressOf OggettoGrafico_MouseUp

        OggettoTag.Cursor = Cursors.SizeAll

        OggettoTag.Left = PosizioneMouse_internal.X
        OggettoTag.Top = PosizioneMouse_internal.Y

        ' Aggiunge il controllo al pannello
        Me.PanelPagina.Controls.Add(OggettoTag)

        ' Richiama la procedura che imposta l'altezza e larghezza del controllo di default.
        AttribuisciValoriInizialiOggettoTextBox(OggettoTag)


    End Sub

#End Region

#Region "Procedure Servizio Enterprise Proprietario Ruolo"

    ''' <summary>
    ''' Places the enterprise service owner role as a draggable text field.
    ''' </summary>
    Private Sub MenuElementoServizioEnterpriseProprietarioRuolo_Click(sender As Object, e As EventArgs) Handles MenuElementoServizioEnterpriseProprietarioRuolo.Click

        Dim OggettoTag As OggettoTextBoxServizioEnterpriseProprietarioRuolo
        OggettoTag = New OggettoTextBoxServizioEnterpriseProprietarioRuolo
        OggettoTag.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        SwPaginaModificata_internal = True

        ' Aggiunge gli handler per gestire gli eventi del mouse
        AddHandler OggettoTag.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler OggettoTag.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler OggettoTag.MouseUp, AddressOf OggettoGrafico_MouseUp

        OggettoTag.Cursor = Cursors.SizeAll

        OggettoTag.Left = PosizioneMouse_internal.X
        OggettoTag.Top = PosizioneMouse_internal.Y

        ' Aggiunge il controllo al pannello
        Me.PanelPagina.Controls.Add(OggettoTag)

        ' Richiama la procedura che imposta l'altezza e larghezza del controllo di default.
        AttribuisciValoriInizialiOggettoTextBox(OggettoTag)


    End Sub

#End Region

#Region "Procedure Servizio Enterprise Proprietario Immagine"

    ''' <summary>
    ''' Unlike the service icon, this image gets no width, height or default-size call. Its initial
    ''' size is whatever the control has after construction and InizializzaOggetto.
    ''' </summary>
    Private Sub MenuElementoServizioEnterpriseProprietarioImmagine_Click(sender As Object, e As EventArgs) Handles MenuElementoServizioEnterpriseProprietarioImmagine.Click
        Dim OggettoTag As OggettoImmagineServizioEnterpriseProprietarioImmagineUtente
        OggettoTag = New OggettoImmagineServizioEnterpriseProprietarioImmagineUtente
        OggettoTag.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        SwPaginaModificata_internal = True

        ' Aggiunge gli handler per gestire gli eventi del mouse
        AddHandler OggettoTag.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler OggettoTag.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler OggettoTag.MouseUp, AddressOf OggettoGrafico_MouseUp

        OggettoTag.Cursor = Cursors.SizeAll

        OggettoTag.Left = PosizioneMouse_internal.X
        ' Only the position is set before the add. No size routine runs afterwards for this image.
        OggettoTag.Top = PosizioneMouse_internal.Y

        ' Aggiunge l'immagine al pannello
        Me.PanelPagina.Controls.Add(OggettoTag)


    End Sub

#End Region

#Region "Procedure Servizio Enterprise Proprietario Tipo"

    ''' <summary>
    ''' The Tipo menu item creates the ProprietarioDescrizioneTipo class. Menu and class names
    ''' differ, so trace this field by its class name.
    ''' </summary>
    Private Sub MenuElementoServizioEnterpriseProprietarioTipo_Click(sender As Object, e As EventArgs) Handles MenuElementoServizioEnterpriseProprietarioTipo.Click

        Dim OggettoTag As OggettoTextBoxServizioEnterpriseProprietarioDescrizioneTipo
        OggettoTag = New OggettoTextBoxServizioEnterpriseProprietarioDescrizioneTipo
        OggettoTag.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        SwPaginaModificata_internal = True

        ' Aggiunge gli handler per gestire gli eventi del mouse
        AddHandler OggettoTag.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler OggettoTag.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler OggettoTag.MouseUp, AddressOf OggettoGrafico_MouseUp

        OggettoTag.Cursor = Cursors.SizeAll

        OggettoTag.Left = PosizioneMouse_internal.X
        OggettoTag.Top = PosizioneMouse_internal.Y

        ' Aggiunge il controllo al pannello
        Me.PanelPagina.Controls.Add(OggettoTag)

        ' Richiama la procedura che imposta l'altezza e larghezza del controllo di default.
        AttribuisciValoriInizialiOggettoTextBox(OggettoTag)


    End Sub

#End Region


End Class
