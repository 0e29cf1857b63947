' Opens the options dialog modally on a requested tab and hands the caller back a flag about
' reordering the connections list. ShowDialogConDati first runs a one-time setup that creates the
' Icone and Registry.ChiaviRegistro helpers. It then maps the FinestraOpzioniSchedaPreferenziale
' value to a tab page, and the three chart values all share the charts tab. After the modal dialog
' closes, the flag held by the form is copied into the caller's ByRef argument.
Imports LanleRix.ModuliComuni.GestioneFileVideo
Imports LanleRix.IconeHardware

Imports System.Diagnostics.Process
Imports System.Windows.Forms.DataVisualization.Charting

Imports LanleRix.ModuliComuni.Main

Partial Public Class FormOpzioni
    Inherits System.Windows.Forms.Form

#Region "Dichiarazione Variabili Private"

    'Variabile privata contenente lo stato di inizializzazione del controllo
    '==============================================================================================

    'Variabile di stato per il riordinamento / non riordinamento delle connesioni nella finestra principale
    '=============================================================================================

#End Region

#Region "Dichiarazione Procedure Private"

    'Procedura di inizializzazione del controllo
    '==============================================================================================
    Private Sub InizializzaControllo()

        'Se il controllo non è ancora stato inizializzato
        '------------------------------------------------------------------------------------------
        If SwControlloInizializzato_internal = False Then

            ' The flag is set before the helpers are created, so later calls on the same form keep
            ' the existing Icone and ChiaviRegistro instances instead of building new ones.
            SwControlloInizializzato_internal = True

            Icone_internal = New Icone()
            ChiaviRegistro_internal = New Registry.ChiaviRegistro()

        End If
        '------------------------------------------------------------------------------------------

    End Sub

#End Region

#Region "Dichiarazione Procedure Pubbliche"

    'Procedura che permette di aprire la finestra e di impostarne la scheda di default
    '==============================================================================================
    Public Overloads Sub ShowDialogConDati(ByVal SchedaAttiva As FinestraOpzioniSchedaPreferenziale, ByRef SwRiordinaElencoConnessioni As Boolean)

        ' Runs before any tab is selected, so the helpers exist before the dialog is shown.
        InizializzaControllo()

        ' The requested tab is stored in a field, so the form keeps it after this call returns.
        TabPagePreferenziale_internal = SchedaAttiva

        Select Case TabPagePreferenziale_internal

            Case FinestraOpzioniSchedaPreferenziale.CONTROLLO_REMOTO

                TabControlOpzioni.SelectTab(TabPageRemoteControl)

            Case FinestraOpzioniSchedaPreferenziale.OGGETTI

                TabControlOpzioni.SelectTab(TabPageOggetti)

            Case FinestraOpzioniSchedaPreferenziale.OPZIONI_AVANZATE

                TabControlOpzioni.SelectTab(TabPageAvanzate)

            ' A value matched by no case leaves the tab control on whatever tab it already shows.
            Case FinestraOpzioniSchedaPreferenziale.GRAFICO_TREND, FinestraOpzioniSchedaPreferenziale.GRAFICO_BARRE, FinestraOpzioniSchedaPreferenziale.GRAFICO_TORTA

                ' Sample data is loaded before the tab is selected; for GRAFICO_BARRE this loads
                ' the samples, opens TabPageGrafici, then TabPageGraficiSerieSLA, and checks the
                ' bars radio button.
                RiempiGraficoConValoriDiEsempio()
                TabControlOpzioni.SelectTab(TabPageGrafici)

                Select Case TabPagePreferenziale_internal

                    Case FinestraOpzioniSchedaPreferenziale.GRAFICO_TREND

                        TabControlGrafici.SelectTab(TabPageGraficiSerieBacklog)
                        RadioButtonMostraGraficoComeLinea.Checked = True

                    Case FinestraOpzioniSchedaPreferenziale.GRAFICO_BARRE

                        TabControlGrafici.SelectTab(TabPageGraficiSerieSLA)
                        RadioButtonMostraGraficoComeBarre.Checked = True

                    Case FinestraOpzioniSchedaPreferenziale.GRAFICO_TORTA

                        TabControlGrafici.SelectTab(TabPageGraficiSerieComposizione)
                        RadioButtonMostraGraficoComeTorta.Checked = True

                End Select

        End Select

        ' ShowDialog blocks until the form closes, so the flag below is read only after the user
        ' is done.
        ShowDialog()

        ' The caller's variable is always overwritten here, whatever value it held before the
        ' call.
        SwRiordinaElencoConnessioni = SwConnessioniRiordinate_internal

    End Sub

#End Region

End Class
