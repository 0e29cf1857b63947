''' <summary>
''' Drives a six-step database-upgrade wizard whose panels all sit at the same spot, so only their
''' visibility decides which step the user sees. The host calls CaricaDati to fill the connection
''' fields and show the first step, then forwards its Next and Back clicks to PremutoAvanti and
''' PremutoIndietro. Those read PanelCorrente, ask the matching check function for permission and
''' pass the target step to VisualizzaPanel. VisualizzaPanel shows one panel, records it as the
''' current step and raises events that tell the host which buttons to enable. The host reads
''' ErroreProcedura and DescrizioneErrore to learn the outcome.
''' </summary>
Public Class WizardDatabaseUpgrade

  Public Event ValoriModificati()
  ''' <summary>
  ''' The host form handles these events to enable or disable its own Back, Next, Execute and Cancel
  ''' buttons, because the wizard does not own those buttons.
  ''' </summary>
  Public Event DisattivaBottoneAvanti()
  Public Event AttivaBottoneAvanti()
  Public Event DisattivaBottoneIndietro()
  Public Event AttivaBottoneIndietro()
  Public Event DisattivaBottoneEsegui()
  Public Event AttivaBottoneEsegui()
  Public Event TrasformaBottoneEseguiInChiudi()
  Public Event DisattivaBottoneAnnulla()
  Public Event AttivaBottoneAnnulla()

  ''' <summary>
  ''' Starts False and is read by the host through ErroreProcedura.
  ''' </summary>
  Private SwErroreProceduraInterno As Boolean = False
  ''' <summary>
  ''' Starts empty and is returned unchanged by DescrizioneErrore.
  ''' </summary>
  Private StringaDescrizioneErroreInterno As String = ""

  ''' <summary>
  ''' Records the step on screen, so Next and Back know where they start from; only VisualizzaPanel
  ''' changes it.
  ''' </summary>
  Private PanelCorrente As PanelVisualizzatoWizardDatabaseUpgrade = PanelVisualizzatoWizardDatabaseUpgrade.Panel1Introduzione


  Public Sub CaricaDati(ByVal NomeServerIstanza As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByVal VersioneLanleRixConsole As Version)
    If VersioneLanleRixConsole.Revision > 0 Then
      MsgBox(My.Resources.L_aggiornamento_del_database_di_LanleRix_è_disattivato_nelle_versioni_beta_di_LanleRix_Console, MsgBoxStyle.Critical, My.Resources.Attenzione)
    Else
      TextBoxNomeServerRemoto.Text = NomeServerIstanza
      TextBoxNomeDataBase.Text = NomeDataBase
    End If

    ' Runs in both branches, so even a beta build opens on the introduction step with its buttons
    ' set.
    VisualizzaPanel(PanelVisualizzatoWizardDatabaseUpgrade.Panel1Introduzione)

  End Sub


  ''' <summary>
  ''' Runs on Load, before the host can call CaricaDati and make a panel visible.
  ''' </summary>
  Private Sub TemplateWizard_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

    ' Replaces the designer titles with fixed Italian text each time the form loads.
    GlobalizzaControlli()

    'calcolo pannelli
    Panel1Introduzione.Left = 0
    Panel1Introduzione.Top = 0

    Panel2DatiVari.Left = 0
    Panel2DatiVari.Top = 0

    Panel3DatiVari.Left = 0
    Panel3DatiVari.Top = 0

    Panel4RiepilogoPrimaDiEsegui.Left = 0
    Panel4RiepilogoPrimaDiEsegui.Top = 0

    Panel5EsecuzioneComando.Left = 0
    Panel5EsecuzioneComando.Top = 0

    Panel6Conclusione.Left = 0
    Panel6Conclusione.Top = 0

    ' Gives the panels the tab order 0 to 5, in step order.
    Dim Tabulazione As Integer = 0

    Panel1Introduzione.TabIndex = Tabulazione
    Tabulazione += 1
    Panel2DatiVari.TabIndex = Tabulazione
    Tabulazione += 1
    Panel3DatiVari.TabIndex = Tabulazione
    Tabulazione += 1
    Panel4RiepilogoPrimaDiEsegui.TabIndex = Tabulazione
    Tabulazione += 1
    Panel5EsecuzioneComando.TabIndex = Tabulazione
    Tabulazione += 1
    Panel6Conclusione.TabIndex = Tabulazione

  End Sub


  Public Sub GlobalizzaControlli()
    'form
    LabelPanel1TitoloIntroduzione.Text = "Introduzione"
    LabelPanel2TitoloDatiVari.Text = "Dati vari 1"
    LabelPanel3TitoloDatiVari.Text = "Dati vari 2"
    LabelPanel4TitoloRiepilogoPrimaDiEsegui.Text = "Riepilogo"
    LabelPanel5TitoloEsecuzioneComando.Text = "Esecuzione comando"
    LabelPanel6TitoloConclusione.Text = "Conclusione"
  End Sub

  Public ReadOnly Property ErroreProcedura() As Boolean
    Get
      Return SwErroreProceduraInterno
    End Get
  End Property

  Public ReadOnly Property DescrizioneErrore() As String
    Get
      Return StringaDescrizioneErroreInterno
    End Get
  End Property

  Public Sub PremutoAvanti()
    ' Moves one step forward from the current panel. With no case for the conclusion step, Next
    ' does nothing there. If a check returns False, PanelCorrente stays unchanged.
    Select Case PanelCorrente

      Case PanelVisualizzatoWizardDatabaseUpgrade.Panel1Introduzione
        If ControlloNullaOstaPerAvanzareAlPannello2() Then
          ' The enum names differ from the control names: Panel2PercorsoFile shows Panel2DatiVari,
          ' Panel3TipoCaricamento shows Panel3DatiVari and Panel5ProgressBar shows
          ' Panel5EsecuzioneComando.
          VisualizzaPanel(PanelVisualizzatoWizardDatabaseUpgrade.Panel2PercorsoFile)
        End If
      Case PanelVisualizzatoWizardDatabaseUpgrade.Panel2PercorsoFile
        If ControlloNullaOstaPerAvanzareAlPannello3() Then
          VisualizzaPanel(PanelVisualizzatoWizardDatabaseUpgrade.Panel3TipoCaricamento)
        End If
      Case PanelVisualizzatoWizardDatabaseUpgrade.Panel3TipoCaricamento
        If ControlloNullaOstaPerAvanzareAlPannello4() Then
          VisualizzaPanel(PanelVisualizzatoWizardDatabaseUpgrade.Panel4RiepilogoPrimaDiEsegui)
        End If
      Case PanelVisualizzatoWizardDatabaseUpgrade.Panel4RiepilogoPrimaDiEsegui
        If ControlloNullaOstaPerAvanzareAlPannello5() Then
          VisualizzaPanel(PanelVisualizzatoWizardDatabaseUpgrade.Panel5ProgressBar)
        End If
      Case PanelVisualizzatoWizardDatabaseUpgrade.Panel5ProgressBar
        If ControlloNullaOstaPerAvanzareAlPannello6() Then
          VisualizzaPanel(PanelVisualizzatoWizardDatabaseUpgrade.Panel6Conclusione)
        End If

    End Select
  End Sub

  Public Sub PremutoIndietro()
    ' Mirrors PremutoAvanti in reverse. There is no case for the introduction, so Back does
    ' nothing there.
    Select Case PanelCorrente

      Case PanelVisualizzatoWizardDatabaseUpgrade.Panel2PercorsoFile
        If ControlloNullaOstaPerArretrareAlPannello1() Then
          VisualizzaPanel(PanelVisualizzatoWizardDatabaseUpgrade.Panel1Introduzione)
        End If

      Case PanelVisualizzatoWizardDatabaseUpgrade.Panel3TipoCaricamento
        If ControlloNullaOstaPerArretrareAlPannello2() Then
          VisualizzaPanel(PanelVisualizzatoWizardDatabaseUpgrade.Panel2PercorsoFile)
        End If

      Case PanelVisualizzatoWizardDatabaseUpgrade.Panel4RiepilogoPrimaDiEsegui
        If ControlloNullaOstaPerArretrareAlPannello3() Then
          VisualizzaPanel(PanelVisualizzatoWizardDatabaseUpgrade.Panel3TipoCaricamento)
        End If

      Case PanelVisualizzatoWizardDatabaseUpgrade.Panel5ProgressBar
        If ControlloNullaOstaPerArretrareAlPannello4() Then
          VisualizzaPanel(PanelVisualizzatoWizardDatabaseUpgrade.Panel4RiepilogoPrimaDiEsegui)
        End If

      Case PanelVisualizzatoWizardDatabaseUpgrade.Panel6Conclusione
        If ControlloNullaOstaPerArretrareAlPannello5() Then
          VisualizzaPanel(PanelVisualizzatoWizardDatabaseUpgrade.Panel5ProgressBar)
        End If

    End Select


  End Sub

  Private Sub VisualizzaPanel(ByVal PanelDaVisualizzare As PanelVisualizzatoWizardDatabaseUpgrade)

    'disattivo tutti i panel
    Panel1Introduzione.Visible = False
    Panel2DatiVari.Visible = False
    Panel3DatiVari.Visible = False
    Panel4RiepilogoPrimaDiEsegui.Visible = False
    Panel5EsecuzioneComando.Visible = False
    Panel6Conclusione.Visible = False

    Select Case PanelDaVisualizzare

      Case PanelVisualizzatoWizardDatabaseUpgrade.Panel1Introduzione
        Panel1Introduzione.Visible = True
        ' Back is disabled on the first step because PremutoIndietro has nowhere to go from there.
        RaiseEvent DisattivaBottoneIndietro()
        RaiseEvent AttivaBottoneAvanti()
        RaiseEvent DisattivaBottoneEsegui()
        RaiseEvent AttivaBottoneAnnulla()

      Case PanelVisualizzatoWizardDatabaseUpgrade.Panel2PercorsoFile
        Panel2DatiVari.Visible = True

        RaiseEvent AttivaBottoneIndietro()
        RaiseEvent AttivaBottoneAvanti()
        RaiseEvent DisattivaBottoneEsegui()
        RaiseEvent AttivaBottoneAnnulla()

      Case PanelVisualizzatoWizardDatabaseUpgrade.Panel3TipoCaricamento
        Panel3DatiVari.Visible = True

        RaiseEvent AttivaBottoneIndietro()
        RaiseEvent AttivaBottoneAvanti()
        RaiseEvent DisattivaBottoneEsegui()
        RaiseEvent AttivaBottoneAnnulla()

      Case PanelVisualizzatoWizardDatabaseUpgrade.Panel4RiepilogoPrimaDiEsegui
        Panel4RiepilogoPrimaDiEsegui.Visible = True

        RaiseEvent AttivaBottoneIndietro()
        ' On the summary step Next is disabled and Execute enabled, so the user starts the
        ' operation explicitly rather than simply advancing.
        RaiseEvent DisattivaBottoneAvanti()
        RaiseEvent AttivaBottoneEsegui()
        RaiseEvent AttivaBottoneAnnulla()

      Case PanelVisualizzatoWizardDatabaseUpgrade.Panel5ProgressBar
        Panel5EsecuzioneComando.Visible = True

        ' While the command runs, every button is disabled, so the user cannot move or cancel
        ' midway.
        RaiseEvent DisattivaBottoneIndietro()
        RaiseEvent DisattivaBottoneAvanti()
        RaiseEvent DisattivaBottoneEsegui()
        RaiseEvent DisattivaBottoneAnnulla()

      Case PanelVisualizzatoWizardDatabaseUpgrade.Panel6Conclusione
        Panel6Conclusione.Visible = True
        RaiseEvent DisattivaBottoneIndietro()
        RaiseEvent DisattivaBottoneAvanti()
        RaiseEvent DisattivaBottoneEsegui()
        RaiseEvent DisattivaBottoneAnnulla()
        ' The conclusion step also asks the host to turn Execute into a Close button, since only
        ' closing remains.
        RaiseEvent TrasformaBottoneEseguiInChiudi()
    End Select

    'memorizzo il nuovo pannello
    PanelCorrente = PanelDaVisualizzare
  End Sub

  ''' <summary>
  ''' Each check function returns True, so every move requested by PremutoAvanti or PremutoIndietro
  ''' goes ahead. Putting a validation here that returns False blocks that move and leaves the
  ''' current panel shown.
  ''' </summary>
  Public Function ControlloNullaOstaPerArretrareAlPannello1() As Boolean
    Return True
  End Function

  Public Function ControlloNullaOstaPerAvanzareAlPannello2() As Boolean
    Return True

  End Function

  Public Function ControlloNullaOstaPerArretrareAlPannello2() As Boolean
    Return True
  End Function

  Public Function ControlloNullaOstaPerAvanzareAlPannello3() As Boolean

    Return True

  End Function

  Public Function ControlloNullaOstaPerArretrareAlPannello3() As Boolean
    Return True
  End Function

  Public Function ControlloNullaOstaPerAvanzareAlPannello4() As Boolean
    Return True
  End Function

  Public Function ControlloNullaOstaPerArretrareAlPannello4() As Boolean
    Return True
  End Function

  Public Function ControlloNullaOstaPerAvanzareAlPannello5() As Boolean
    Return True
  End Function

  Public Function ControlloNullaOstaPerArretrareAlPannello5() As Boolean
    Return True
  End Function

  Public Function ControlloNullaOstaPerAvanzareAlPannello6() As Boolean
    Return True
  End Function

  Public Function ControlloNullaOstaPerArretrareAlPannello6() As Boolean
    Return True
  End Function


  ''' <summary>
  ''' Raises the same Execute-to-Close request that the conclusion step sends.
  ''' </summary>
  Public Sub EseguiTuttiIPassiNecessariInSequenza()

    SwErroreProceduraInterno = True
    RaiseEvent TrasformaBottoneEseguiInChiudi()
  End Sub

End Class
