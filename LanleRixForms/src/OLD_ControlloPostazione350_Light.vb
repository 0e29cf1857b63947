' Displays one workstation's contact details (prefix, description, associated user, staff number,
' phones, e-mail, department, role, icon and photo) read through LeggiDatiPostazione and exposes
' the edited values as trimmed read-only properties. The host calls CaricaDatiIniziali first; it
' runs InizializzaControllo once to store the connection settings and create the helper objects,
' then fills the fields through CaricaControlli. SfogliaPostazioneContatto lets the user pick
' another workstation, reloads the fields and raises ValoriModificati. An empty workstation ID
' (GUID_NULLO), or a failed read, leaves every field blank and disabled, with the "not specified"
' label shown.
Imports LanleRix.ModuliComuni
Imports LanleRix.IconeHardware
Imports LanleRix.StoredProcedures

Public Class OLD_ControlloPostazione350_Light

    ''' <summary>
    ''' Raised by ModificaValori, which hosts can call, and by SfogliaPostazioneContatto after a new
    ''' workstation has been loaded, so listeners read the properties after the fields already hold
    ''' the new values.
    ''' </summary>
    Public Event ValoriModificati()

    ''' <summary>
    ''' Runs only once per instance. Later calls, even with a different server or database, change
    ''' nothing, so the first connection settings and helpers stay for the life of the control.
    ''' </summary>
    Public Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short)
        If SwControlloInizializzato_internal = False Then
            SwControlloInizializzato_internal = True

            NomeServer_internal = NomeServer
            NomeDatabase_internal = NomeDatabase
            ConnectionTimeOut_internal = ConnectionTimeOut

            ' CaricaControlli and the icon lookup use the objects created here, so they must exist
            ' before any data is loaded.
            LogiXSP_internal = New SP(ConnectionTimeOut)
            Icone_internal = New Icone
            ModuliComuni_internal = New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut_internal)

            ' Read once and kept for the icon lookup in CaricaControlli. The workstation read
            ' there gets a fixed 3.5.0 version instead.
            VersioneDatabase_internal = LogiXSP_internal.VersioneRidottaDatabase(NomeServer_internal, NomeDatabase_internal)

        End If
    End Sub

    Public Sub CaricaDatiIniziali(ByVal SwControlloAbilitato As Boolean, _
                                  ByVal NomeServer As String, _
                                  ByVal NomeDatabase As String, _
                                  ByVal ConnectionTimeOut As Short, _
                                  ByVal SIDOrganizzazione As Guid, _
                                  ByVal SIDPostazione As Guid)
        ' Must run first: CaricaControlli reads the server, database, timeout and icon helper set
        ' up by InizializzaControllo.
        InizializzaControllo(NomeServer, NomeDatabase, ConnectionTimeOut)

        ' Storing this flag does not touch the text boxes. Only the Enabled setter calls
        ' AbilitaDisabilitaControlli, and CaricaControlli below enables every text box whenever a
        ' workstation is loaded.
        SwControlloAbilitato_internal = SwControlloAbilitato
        SIDOrganizzazione_internal = SIDOrganizzazione
        SIDPostazione_internal = SIDPostazione

        ' The flag is True only while CaricaControlli runs here. It is not set when
        ' SfogliaPostazioneContatto reloads the fields.
        SwControlloInCaricamento_internal = True
        CaricaControlli()
        SwControlloInCaricamento_internal = False

    End Sub
    Private Sub ControlloPostazioneContattoChiamata350_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim TabIndex As Integer = 0
        ' Label captions come from resources before the labels are made transparent and the tab
        ' order is set.
        GlobalizzaControlli()

        LabelPrefisso.BackColor = Color.Transparent
        LabelDescrizionePostazione.BackColor = Color.Transparent

        LabelUtenteDominioAssociato.BackColor = Color.Transparent
        LabelMatricolaAziendale.BackColor = Color.Transparent

        LabelTelefono.BackColor = Color.Transparent
        LabelTelefono2.BackColor = Color.Transparent
        LabelTelefonoMobile.BackColor = Color.Transparent
        LabelTelefonoFax.BackColor = Color.Transparent
        LabelTelefonoAbitazione.BackColor = Color.Transparent
        LabelTelefonoAbitazione2.BackColor = Color.Transparent
        LabelEMail.BackColor = Color.Transparent

        LabelDipartimento.BackColor = Color.Transparent
        LabelRuolo.BackColor = Color.Transparent

        ' Tab order runs from 0 to 16, top to bottom: description panel and its fields, then the
        ' department panel, then the phone panel and its fields. Any new field needs a slot in
        ' this sequence.
        TabIndex = 0
        TableLayoutPanelDescrizione.TabIndex = TabIndex
        TabIndex += 1
        TextBoxPrefisso.TabIndex = TabIndex
        TabIndex += 1
        PanelDescrizionePostazione.TabIndex = TabIndex
        TabIndex += 1
        TextBoxDescrizionePostazione.TabIndex = TabIndex
        TabIndex += 1
        TextBoxUtenteDominioAssociato.TabIndex = TabIndex
        TabIndex += 1
        TextBoxMatricolaAziendale.TabIndex = TabIndex
        TabIndex += 1
        TableLayoutPanelDipartimento.TabIndex = TabIndex
        TabIndex += 1
        TextBoxDipartimento.TabIndex = TabIndex
        TabIndex += 1
        TextBoxRuolo.TabIndex = TabIndex
        TabIndex += 1
        TableLayoutPanelTelefoni.TabIndex = TabIndex
        TabIndex += 1
        TextBoxTelefono.TabIndex = TabIndex
        TabIndex += 1
        TextBoxTelefono2.TabIndex = TabIndex
        TabIndex += 1
        TextBoxTelefonoMobile.TabIndex = TabIndex
        TabIndex += 1
        TextBoxTelefonoFax.TabIndex = TabIndex
        TabIndex += 1
        TextBoxTelefonoAbitazione.TabIndex = TabIndex
        TabIndex += 1
        TextBoxTelefonoAbitazione2.TabIndex = TabIndex
        TabIndex += 1
        TextBoxEMail.TabIndex = TabIndex

    End Sub
    Public Sub GlobalizzaControlli()
        LabelPrefisso.Text = My.Resources.Prefisso
        LabelDescrizionePostazione.Text = My.Resources.Descrizione_postazione
        LabelUtenteDominioAssociato.Text = My.Resources.Utente_associato
        LabelMatricolaAziendale.Text = My.Resources.Matricola_aziendale

        LabelTelefono.Text = My.Resources.Telefono
        ' Both the second phone and the second home phone reuse the captions of the first, with "
        ' (2)" appended.
        LabelTelefono2.Text = My.Resources.Telefono & " (2)"
        LabelTelefonoMobile.Text = My.Resources.Telefono_mobile
        LabelTelefonoFax.Text = My.Resources.Fax
        LabelTelefonoAbitazione.Text = My.Resources.Telefono_abitazione
        LabelTelefonoAbitazione2.Text = My.Resources.Telefono_abitazione & " (2)"
        LabelEMail.Text = My.Resources.eMail

        LabelDipartimento.Text = My.Resources.Dipartimento
        LabelRuolo.Text = My.Resources.Ruolo

    End Sub

    'Proprieta
    Private SwControlloInCaricamento_internal As Boolean = False
    ''' <summary>
    ''' Guard for InizializzaControllo's one-time setup.
    ''' </summary>
    Private SwControlloInizializzato_internal As Boolean = False
    Private SwControlloAbilitato_internal As Boolean = False

    Private NomeServer_internal As String = ""
    Private NomeDatabase_internal As String = ""
    Private ConnectionTimeOut_internal As Short = 0
    ''' <summary>
    ''' GUID_NULLO in either ID means nothing has been chosen. CaricaControlli then shows the empty,
    ''' disabled layout.
    ''' </summary>
    Private SIDOrganizzazione_internal As Guid = GUID_NULLO
    Private SIDPostazione_internal As Guid = GUID_NULLO
    Private LogiXSP_internal As SP
    Private Icone_internal As Icone
    Private ModuliComuni_internal As LanleRix.ModuliComuni.ModuliComuni
    Private VersioneDatabase_internal As Version


    'Gestione del controllo
    Public Property Enabled() As Boolean
        Get
            ' Returns the stored flag, not the actual state of the child controls, which
            ' CaricaControlli can change on its own.
            Enabled = SwControlloAbilitato_internal
        End Get
        Set(ByVal value As Boolean)
            SwControlloAbilitato_internal = value
            ' Only the text boxes change: labels, the photo and the "not specified" label keep
            ' their state.
            AbilitaDisabilitaControlli(value)
        End Set
    End Property
    ''' <summary>
    ''' Enabled text boxes get a 3D border and disabled ones a flat single border, so the border
    ''' style shows whether a field can be edited.
    ''' </summary>
    Public Sub AbilitaDisabilitaControlli(ByVal SwEnabled As Boolean)
        TextBoxPrefisso.Enabled = SwEnabled
        TextBoxDescrizionePostazione.Enabled = SwEnabled
        TextBoxUtenteDominioAssociato.Enabled = SwEnabled
        TextBoxMatricolaAziendale.Enabled = SwEnabled

        TextBoxTelefono.Enabled = SwEnabled
        TextBoxTelefono2.Enabled = SwEnabled
        TextBoxTelefonoMobile.Enabled = SwEnabled
        TextBoxTelefonoFax.Enabled = SwEnabled
        TextBoxTelefonoAbitazione.Enabled = SwEnabled
        TextBoxTelefonoAbitazione2.Enabled = SwEnabled
        TextBoxEMail.Enabled = SwEnabled

        TextBoxDipartimento.Enabled = SwEnabled
        TextBoxRuolo.Enabled = SwEnabled


        If SwEnabled Then
            TextBoxPrefisso.BorderStyle = BorderStyle.Fixed3D
            TextBoxDescrizionePostazione.BorderStyle = BorderStyle.Fixed3D
            TextBoxUtenteDominioAssociato.BorderStyle = BorderStyle.Fixed3D
            TextBoxMatricolaAziendale.BorderStyle = BorderStyle.Fixed3D


            TextBoxTelefono.BorderStyle = BorderStyle.Fixed3D
            TextBoxTelefono2.BorderStyle = BorderStyle.Fixed3D
            TextBoxTelefonoMobile.BorderStyle = BorderStyle.Fixed3D
            TextBoxTelefonoFax.BorderStyle = BorderStyle.Fixed3D
            TextBoxTelefonoAbitazione.BorderStyle = BorderStyle.Fixed3D
            TextBoxTelefonoAbitazione2.BorderStyle = BorderStyle.Fixed3D
            TextBoxEMail.BorderStyle = BorderStyle.Fixed3D


            TextBoxDipartimento.BorderStyle = BorderStyle.Fixed3D
            TextBoxRuolo.BorderStyle = BorderStyle.Fixed3D


        Else
            TextBoxPrefisso.BorderStyle = BorderStyle.FixedSingle
            TextBoxDescrizionePostazione.BorderStyle = BorderStyle.FixedSingle
            TextBoxUtenteDominioAssociato.BorderStyle = BorderStyle.FixedSingle
            TextBoxMatricolaAziendale.BorderStyle = BorderStyle.FixedSingle


            TextBoxTelefono.BorderStyle = BorderStyle.FixedSingle
            TextBoxTelefono2.BorderStyle = BorderStyle.FixedSingle
            TextBoxTelefonoMobile.BorderStyle = BorderStyle.FixedSingle
            TextBoxTelefonoFax.BorderStyle = BorderStyle.FixedSingle
            TextBoxTelefonoAbitazione.BorderStyle = BorderStyle.FixedSingle
            TextBoxTelefonoAbitazione2.BorderStyle = BorderStyle.FixedSingle
            TextBoxEMail.BorderStyle = BorderStyle.FixedSingle


            TextBoxDipartimento.BorderStyle = BorderStyle.FixedSingle
            TextBoxRuolo.BorderStyle = BorderStyle.FixedSingle

        End If

    End Sub
    ''' <summary>
    ''' Clears only the text boxes. The photo, icon and label states are left as they are.
    ''' </summary>
    Public Sub SvuotaTuttiIControlli()
        TextBoxPrefisso.Text = ""
        TextBoxDescrizionePostazione.Text = ""
        TextBoxUtenteDominioAssociato.Text = ""
        TextBoxMatricolaAziendale.Text = ""

        TextBoxTelefono.Text = ""
        TextBoxTelefono2.Text = ""
        TextBoxTelefonoMobile.Text = ""
        TextBoxTelefonoFax.Text = ""
        TextBoxTelefonoAbitazione.Text = ""
        TextBoxTelefonoAbitazione2.Text = ""
        TextBoxEMail.Text = ""

        TextBoxDipartimento.Text = ""
        TextBoxRuolo.Text = ""

    End Sub
    ''' <summary>
    ''' Lets the host or a parent form raise ValoriModificati, for example after a field has been
    ''' edited.
    ''' </summary>
    Public Sub ModificaValori()
        RaiseEvent ValoriModificati()
    End Sub

    'Caricamento dati
    Public Function CaricaControlli() As Boolean
        ' Result: True after a successful read, or when no workstation is set. False when the read
        ' fails.
        Dim Fatto As Boolean = False
        Dim FotoContatto As Image = Nothing

        Dim Prefisso As String = ""
        Dim DescrizionePostazione As String = ""
        Dim UtenteDominioAssociato As String = ""
        Dim MatricolaAziendale As String = ""

        Dim Telefono As String = ""
        Dim Telefono2 As String = ""
        Dim TelefonoMobile As String = ""
        Dim TelefonoFax As String = ""
        Dim TelefonoAbitazione As String = ""
        Dim TelefonoAbitazione2 As String = ""
        Dim eMail As String = ""

        Dim Dipartimento As String = ""
        Dim Ruolo As String = ""

        ' Everything is re-enabled first because an earlier call with no workstation, or a failed
        ' read, may have disabled it. Without this, a workstation loaded after an empty one would
        ' stay greyed out.
        LabelPrefisso.Enabled = True
        LabelDescrizionePostazione.Enabled = True
        LabelUtenteDominioAssociato.Enabled = True
        LabelMatricolaAziendale.Enabled = True

        LabelTelefono.Enabled = True
        LabelTelefono2.Enabled = True
        LabelTelefonoMobile.Enabled = True
        LabelTelefonoFax.Enabled = True
        LabelTelefonoAbitazione.Enabled = True
        LabelTelefonoAbitazione2.Enabled = True
        LabelEMail.Enabled = True

        LabelDipartimento.Enabled = True
        LabelRuolo.Enabled = True


        PictureBoxImmagineUtente.Enabled = True

        TextBoxPrefisso.Enabled = True
        TextBoxDescrizionePostazione.Enabled = True
        TextBoxUtenteDominioAssociato.Enabled = True
        TextBoxMatricolaAziendale.Enabled = True

        TextBoxTelefono.Enabled = True
        TextBoxTelefono2.Enabled = True
        TextBoxTelefonoMobile.Enabled = True
        TextBoxTelefonoFax.Enabled = True
        TextBoxTelefonoAbitazione.Enabled = True
        TextBoxTelefonoAbitazione2.Enabled = True
        TextBoxEMail.Enabled = True

        TextBoxDipartimento.Enabled = True
        TextBoxRuolo.Enabled = True


        ' With no workstation, nothing is read and Fatto becomes True. The block below still
        ' disables everything because it also tests SIDPostazione.
        If SIDPostazione <> GUID_NULLO Then
            ' The locals passed here are read back into the text boxes afterwards. If the call
            ' fails, they are ignored and the fields are cleared.
            Fatto = LeggiDatiPostazione(NomeServer_internal, _
                                        NomeDatabase_internal, _
                                        ConnectionTimeOut_internal, _
                                        New Version(3, 5, 0), _
                                         SIDOrganizzazione_internal, _
                                         SIDPostazione_internal, _
                                         Prefisso, _
                                         DescrizionePostazione, _
                                         UtenteDominioAssociato, _
                                         MatricolaAziendale, _
                                         Telefono, _
                                         Telefono2, _
                                         TelefonoMobile, _
                                         TelefonoFax, _
                                         TelefonoAbitazione, _
                                         TelefonoAbitazione2, _
                                         eMail, _
                                         Dipartimento, _
                                         Ruolo, _
                                         FotoContatto)
            If Fatto Then
                LabelPostazioneContattoNonSpecificata.Visible = False

                TextBoxPrefisso.Text = Prefisso
                TextBoxDescrizionePostazione.Text = DescrizionePostazione
                TextBoxUtenteDominioAssociato.Text = UtenteDominioAssociato
                TextBoxMatricolaAziendale.Text = MatricolaAziendale

                TextBoxTelefono.Text = Telefono
                TextBoxTelefono2.Text = Telefono2
                TextBoxTelefonoMobile.Text = TelefonoMobile
                TextBoxTelefonoFax.Text = TelefonoFax
                TextBoxTelefonoAbitazione.Text = TelefonoAbitazione
                TextBoxTelefonoAbitazione2.Text = TelefonoAbitazione2
                TextBoxEMail.Text = eMail

                TextBoxDipartimento.Text = Dipartimento
                TextBoxRuolo.Text = Ruolo

                ' The icon index comes from a separate lookup by workstation ID, using the
                ' database version read at initialisation, and selects an image in the helper's
                ' dynamic image list.
                PictureBoxTipoPostazioneContatto.Image = Icone_internal.ImageListIconeDinamiche_internal.Images(Icone_internal.CodiceIconaDinamicaPerSIDPostazione(NomeServer_internal, _
                                                                                                                                                                  NomeDatabase_internal, _
                                                                                                                                                                  VersioneDatabase_internal, _
                                                                                                                                                                  SIDOrganizzazione_internal, _
                                                                                                                                                                  SIDPostazione_internal))

                If Not (FotoContatto Is Nothing) Then
                    ' A clone is shown, so the picture box holds its own image instead of the
                    ' object returned by the read.
                    PictureBoxImmagineUtente.Image = CType(FotoContatto.Clone, Image)
                Else
                    ' A workstation with no photo gets the default picture stored in a hidden
                    ' picture box.
                    PictureBoxImmagineUtente.Image = PictureBoxNascostaImmagineUtentePredefinito.Image
                End If

            Else
                ' Failure path: the label is shown and the fields are emptied here. The block
                ' below then also disables them, because Fatto is False.
                LabelPostazioneContattoNonSpecificata.Visible = True
                SvuotaTuttiIControlli()


            End If
        Else
            Fatto = True
        End If

        ' Example: with SIDPostazione = GUID_NULLO, the first test is True, so every field is
        ' blanked and disabled and the function returns True. With a real ID and a failed read,
        ' the same layout results, but it returns False. VB's Or evaluates both sides, which is
        ' harmless since both are simple comparisons.
        If SIDPostazione = GUID_NULLO Or Fatto = False Then

            'Disabilitazione di tutti i controlli
            LabelPostazioneContattoNonSpecificata.Visible = True

            LabelPrefisso.Enabled = False
            LabelDescrizionePostazione.Enabled = False
            LabelUtenteDominioAssociato.Enabled = False
            LabelMatricolaAziendale.Enabled = False

            LabelTelefono.Enabled = False
            LabelTelefono2.Enabled = False
            LabelTelefonoMobile.Enabled = False
            LabelTelefonoFax.Enabled = False
            LabelTelefonoAbitazione.Enabled = False
            LabelTelefonoAbitazione2.Enabled = False
            LabelEMail.Enabled = False

            LabelDipartimento.Enabled = False
            LabelRuolo.Enabled = False

            TextBoxPrefisso.Text = ""
            TextBoxPrefisso.Enabled = False
            TextBoxDescrizionePostazione.Text = ""
            TextBoxDescrizionePostazione.Enabled = False
            TextBoxUtenteDominioAssociato.Text = ""
            TextBoxUtenteDominioAssociato.Enabled = False
            TextBoxMatricolaAziendale.Text = ""
            TextBoxMatricolaAziendale.Enabled = False

            TextBoxTelefono.Text = ""
            TextBoxTelefono.Enabled = False
            TextBoxTelefono2.Text = ""
            TextBoxTelefono2.Enabled = False
            TextBoxTelefonoMobile.Text = ""
            TextBoxTelefonoMobile.Enabled = False
            TextBoxTelefonoFax.Text = ""
            TextBoxTelefonoFax.Enabled = False
            TextBoxTelefonoAbitazione.Text = ""
            TextBoxTelefonoAbitazione.Enabled = False
            TextBoxTelefonoAbitazione2.Text = ""
            TextBoxTelefonoAbitazione2.Enabled = False
            TextBoxEMail.Text = ""
            TextBoxEMail.Enabled = False

            TextBoxDipartimento.Text = ""
            TextBoxDipartimento.Enabled = False
            TextBoxRuolo.Text = ""
            TextBoxRuolo.Enabled = False

            ' The photo is reset to the default picture as well, so no image from an earlier
            ' workstation is left on screen.
            PictureBoxImmagineUtente.Image = PictureBoxNascostaImmagineUtentePredefinito.Image
            PictureBoxImmagineUtente.Enabled = False

        End If


        ' Callers such as SfogliaPostazioneContatto do not check this result.
        Return Fatto
    End Function

    'Proprieta
    Public ReadOnly Property SIDPostazione() As Guid
        Get
            ' This is the stored ID, which changes only through CaricaDatiIniziali or
            ' SfogliaPostazioneContatto, not through the text boxes.
            Return SIDPostazione_internal
        End Get
    End Property
    Public ReadOnly Property Prefisso() As String
        Get
            ' The text properties read the text boxes live, so they return the user's edits with
            ' spaces trimmed from both ends, e.g. "  0123 " gives "0123". A disabled, empty layout
            ' returns "".
            Return TextBoxPrefisso.Text.Trim
        End Get
    End Property
    Public ReadOnly Property DescrizionePostazione() As String
        Get
            Return TextBoxDescrizionePostazione.Text.Trim
        End Get
    End Property
    Public ReadOnly Property UtenteDominioAssociato() As String
        Get
            Return TextBoxUtenteDominioAssociato.Text.Trim
        End Get
    End Property
    Public ReadOnly Property MatricolaAziendale() As String
        Get
            Return TextBoxMatricolaAziendale.Text.Trim
        End Get
    End Property

    Public ReadOnly Property Telefono() As String
        Get
            Return TextBoxTelefono.Text.Trim
        End Get
    End Property
    Public ReadOnly Property Telefono2() As String
        Get
            Return TextBoxTelefono2.Text.Trim
        End Get
    End Property
    Public ReadOnly Property TelefonoMobile() As String
        Get
            Return TextBoxTelefonoMobile.Text.Trim
        End Get
    End Property
    Public ReadOnly Property TelefonoFax() As String
        Get
            Return TextBoxTelefonoFax.Text.Trim
        End Get
    End Property
    Public ReadOnly Property TelefonoAbitazione() As String
        Get
            Return TextBoxTelefonoAbitazione.Text.Trim
        End Get
    End Property
    Public ReadOnly Property TelefonoAbitazione2() As String
        Get
            Return TextBoxTelefonoAbitazione2.Text.Trim
        End Get
    End Property
    Public ReadOnly Property eMail() As String
        Get
            Return TextBoxEMail.Text.Trim
        End Get
    End Property

    Public ReadOnly Property Dipartimento() As String
        Get
            Return TextBoxDipartimento.Text.Trim
        End Get
    End Property

    Public ReadOnly Property Ruolo() As String
        Get
            Return TextBoxRuolo.Text.Trim
        End Get
    End Property

    'Selezione della postazione contatto
    Public Sub SfogliaPostazioneContatto()
        ' A new search form is created on every call, and the current organisation limits which
        ' workstations it offers.
        Dim FormRicerca As New FormRicercaPostazione


        ' The returned ID replaces the stored one only when it is not GUID_NULLO; a cancelled
        ' search keeps the previous workstation and its fields, and raises no event.
        Dim SIDPostazioneScelta As Guid = FormRicerca.ShowDialogConDati(NomeServer_internal, _
                                                            NomeDatabase_internal, _
                                                            ConnectionTimeOut_internal, _
                                                            SIDOrganizzazione_internal)

        ' A choice of GUID_NULLO, as on cancel, leaves the ID, fields and listeners untouched.
        If Not (SIDPostazioneScelta = GUID_NULLO) Then
            SIDPostazione_internal = SIDPostazioneScelta
            ' The fields are reloaded before the event is raised, so listeners already see the new
            ' values. The event is raised even if the reload failed and left the fields disabled.
            CaricaControlli()
            RaiseEvent ValoriModificati()
        End If

    End Sub


    Private Sub ControlloPostazioneContattoChiamata350_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Centres the "not specified" label on every resize. Example: Width 400 and label width
        ' 121 give 200 - 60.5 = 139.5, which CType rounds to the even value 140. The same rule
        ' applies to the vertical position.
        LabelPostazioneContattoNonSpecificata.Left = CType(Me.Width / 2 - LabelPostazioneContattoNonSpecificata.Width / 2, Integer)
        LabelPostazioneContattoNonSpecificata.Top = CType(Me.Height / 2 - LabelPostazioneContattoNonSpecificata.Height / 2, Integer)

    End Sub

End Class
