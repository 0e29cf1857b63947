''' <summary>
''' A month-and-year picker control. It keeps one selected date, DataCorrente_internal, and every
''' handler reads and rewrites that date. Load first moves it to the first day of its month.
''' VisualizzaDataCorrente then puts the month name and year in a label and colours only the button
''' of the selected month. Month buttons keep the year and swap the month. The year buttons move the
''' date back or forward by one year. A lower bound, PrimaDataPossibile, caches its year in
''' PrimoAnnoPossibile_internal. When the selected year reaches that year,
''' ControllaEDisattivaBottoni disables going back and disables the months before the bound's month.
''' Going forward re-enables everything.
''' </summary>
Public Class MonthPicker

    ''' <summary>
    ''' Starts as today; Load moves it to day 1 of the month, so the month handlers keep day 1 when
    ''' they shift months.
    ''' </summary>
    Private DataCorrente_internal As Date = Date.Today
    Private PrimaDataPossibile_internal As Date
    ''' <summary>
    ''' Set only by the PrimaDataPossibile setter. Until then it is 0, so no Date year is at or
    ''' below it and no button gets disabled.
    ''' </summary>
    Private PrimoAnnoPossibile_internal As Integer
    ''' <summary>
    ''' Back colour that marks the button of the selected month.
    ''' </summary>
    Private ColoreBottoneAttivato_internal As Color = Color.PaleVioletRed

    ''' <summary>
    ''' ' Memorizza il primo giorno possibile; corrisponde al primo giorno del mese possibile
    ''' </summary>
    Public Property PrimaDataPossibile() As Date
        Get
            Return PrimaDataPossibile_internal
        End Get
        Set(ByVal value As Date)
            PrimaDataPossibile_internal = value
            ' Year cached for the year comparisons. Buttons reflect a new bound only the next time
            ' ControllaEDisattivaBottoni runs, which happens at Load or after a back-year click.
            PrimoAnnoPossibile_internal = Year(PrimaDataPossibile_internal)
        End Set
    End Property

    Public Property DataCorrente() As Date
        Get
            Return DataCorrente_internal
        End Get
        Set(ByVal Value As Date)
            ' Stores the value as given, without moving it to day 1, then refreshes the label and
            ' the highlight.
            DataCorrente_internal = Value
            VisualizzaDataCorrente()
        End Set
    End Property

    Private Sub MonthPicker_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Local counter for tab order; inside this method it hides the control's own TabIndex
        ' property.
        Dim TabIndex As Integer = 0

        ' Localized captions are set before anything is shown.
        GlobalizzaControlli()

        ' Subtracting the day number lands on the last day of the previous month, e.g. 17 March
        ' minus 17 days gives 28 February, and the next line adds 1 to get 1 March. On 5 January
        ' it crosses back to 31 December and returns to 1 January.
        DataCorrente_internal = DateAdd(DateInterval.Day, -DataCorrente_internal.Day, DataCorrente_internal)
        DataCorrente_internal = DateAdd(DateInterval.Day, 1, DataCorrente_internal)
        VisualizzaDataCorrente()
        ' Applies the bound in case the control opens already in the first allowed year.
        ControllaEDisattivaBottoni()

        ' Tab order runs 0 to 13: back-year, forward-year, then the twelve months in calendar
        ' order.
        ButtonAnnoMeno.TabIndex = TabIndex : TabIndex += 1
        ButtonAnnoPiù.TabIndex = TabIndex : TabIndex += 1

        ButtonGennaio.TabIndex = TabIndex : TabIndex += 1
        ButtonFebbraio.TabIndex = TabIndex : TabIndex += 1
        ButtonMarzo.TabIndex = TabIndex : TabIndex += 1
        ButtonAprile.TabIndex = TabIndex : TabIndex += 1
        ButtonMaggio.TabIndex = TabIndex : TabIndex += 1
        ButtonGiugno.TabIndex = TabIndex : TabIndex += 1
        ButtonLuglio.TabIndex = TabIndex : TabIndex += 1
        ButtonAgosto.TabIndex = TabIndex : TabIndex += 1
        ButtonSettembre.TabIndex = TabIndex : TabIndex += 1
        ButtonOttobre.TabIndex = TabIndex : TabIndex += 1
        ButtonNovembre.TabIndex = TabIndex : TabIndex += 1
        ButtonDicembre.TabIndex = TabIndex : TabIndex += 1


    End Sub

    ''' <summary>
    ''' Each caption is the first three characters of the localized month name; Strings.Left returns
    ''' the whole string when it is shorter.
    ''' </summary>
    Sub GlobalizzaControlli()

        ' Globalizza i controlli
        ButtonGennaio.Text = Strings.Left(My.Resources.Gennaio, 3)
        ButtonFebbraio.Text = Strings.Left(My.Resources.Febbraio, 3)
        ButtonMarzo.Text = Strings.Left(My.Resources.Marzo, 3)
        ButtonAprile.Text = Strings.Left(My.Resources.Aprile, 3)
        ButtonMaggio.Text = Strings.Left(My.Resources.Maggio, 3)

        ButtonGiugno.Text = Strings.Left(My.Resources.Giugno, 3)
        ButtonLuglio.Text = Strings.Left(My.Resources.Luglio, 3)
        ButtonAgosto.Text = Strings.Left(My.Resources.Agosto, 3)
        ButtonSettembre.Text = Strings.Left(My.Resources.Settembre, 3)
        ButtonOttobre.Text = Strings.Left(My.Resources.Ottobre, 3)

        ButtonNovembre.Text = Strings.Left(My.Resources.Novembre, 3)
        ButtonDicembre.Text = Strings.Left(My.Resources.Dicembre, 3)

    End Sub

    ''' <summary>
    ''' Clears every highlight so that VisualizzaDataCorrente leaves exactly one month coloured.
    ''' </summary>
    Sub ResettaBottoni()

        ButtonGennaio.BackColor = SystemColors.Control
        ButtonFebbraio.BackColor = SystemColors.Control
        ButtonMarzo.BackColor = SystemColors.Control
        ButtonAprile.BackColor = SystemColors.Control
        ButtonMaggio.BackColor = SystemColors.Control

        ButtonGiugno.BackColor = SystemColors.Control
        ButtonLuglio.BackColor = SystemColors.Control
        ButtonAgosto.BackColor = SystemColors.Control
        ButtonSettembre.BackColor = SystemColors.Control
        ButtonOttobre.BackColor = SystemColors.Control

        ButtonNovembre.BackColor = SystemColors.Control
        ButtonDicembre.BackColor = SystemColors.Control

    End Sub

    Public Sub VisualizzaDataCorrente()

        ' The full month name and four-digit year are formatted with the current culture.
        LabelDataCorrente.Text = Format(DataCorrente_internal, "MMMM yyyy")
        ResettaBottoni()

        ' Month returns 1 to 12, so exactly one case matches and one button gets the highlight
        ' colour.
        Select Case Month(DataCorrente_internal)
            Case 1
                ButtonGennaio.BackColor = ColoreBottoneAttivato_internal
            Case 2
                ButtonFebbraio.BackColor = ColoreBottoneAttivato_internal
            Case 3
                ButtonMarzo.BackColor = ColoreBottoneAttivato_internal
            Case 4
                ButtonAprile.BackColor = ColoreBottoneAttivato_internal
            Case 5
                ButtonMaggio.BackColor = ColoreBottoneAttivato_internal
            Case 6
                ButtonGiugno.BackColor = ColoreBottoneAttivato_internal
            Case 7
                ButtonLuglio.BackColor = ColoreBottoneAttivato_internal
            Case 8
                ButtonAgosto.BackColor = ColoreBottoneAttivato_internal
            Case 9
                ButtonSettembre.BackColor = ColoreBottoneAttivato_internal
            Case 10
                ButtonOttobre.BackColor = ColoreBottoneAttivato_internal
            Case 11
                ButtonNovembre.BackColor = ColoreBottoneAttivato_internal
            Case 12
                ButtonDicembre.BackColor = ColoreBottoneAttivato_internal
        End Select

    End Sub

    Private Sub ButtonAnnoMeno_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAnnoMeno.Click

        ' Steps back only while the selected year is later than the first allowed year; otherwise
        ' only the button check below runs.
        If Year(DataCorrente_internal) > PrimoAnnoPossibile_internal Then
            DataCorrente_internal = DateAdd(DateInterval.Year, -1, DataCorrente_internal)
            ' Clamps a step that lands before the bound. With the bound on 1 June, March of the
            ' next year steps back to a March before June, so the date becomes the bound itself.
            If DataCorrente_internal < PrimaDataPossibile_internal Then DataCorrente_internal = PrimaDataPossibile_internal
            VisualizzaDataCorrente()
        End If

        ' Runs even when no step was taken, so reaching the bound year disables the back button
        ' and the early months.
        ControllaEDisattivaBottoni()

    End Sub

    ''' <summary>
    ''' Only disables buttons and never enables them; RiattivaTuttiIBottoni undoes its effect.
    ''' </summary>
    Sub ControllaEDisattivaBottoni()

        If Year(DataCorrente_internal) <= PrimoAnnoPossibile_internal Then ' Se alla data corrente siamo arrivati al primo anno possibile....
            ButtonAnnoMeno.Enabled = False '...disattiva il bottone che permette di andare indietro negli anni...
            ' Each month whose number is below the bound's month is disabled. With a bound in
            ' month 4, January to March are disabled. December is never checked because no month
            ' exceeds 12.
            If Month(PrimaDataPossibile_internal) > 1 Then ButtonGennaio.Enabled = False '...e inoltre disattiva i bottoni dei mesi che precedono quello della prima data possibile.
            If Month(PrimaDataPossibile_internal) > 2 Then ButtonFebbraio.Enabled = False
            If Month(PrimaDataPossibile_internal) > 3 Then ButtonMarzo.Enabled = False
            If Month(PrimaDataPossibile_internal) > 4 Then ButtonAprile.Enabled = False
            If Month(PrimaDataPossibile_internal) > 5 Then ButtonMaggio.Enabled = False
            If Month(PrimaDataPossibile_internal) > 6 Then ButtonGiugno.Enabled = False
            If Month(PrimaDataPossibile_internal) > 7 Then ButtonLuglio.Enabled = False
            If Month(PrimaDataPossibile_internal) > 8 Then ButtonAgosto.Enabled = False
            If Month(PrimaDataPossibile_internal) > 9 Then ButtonSettembre.Enabled = False
            If Month(PrimaDataPossibile_internal) > 10 Then ButtonOttobre.Enabled = False
            If Month(PrimaDataPossibile_internal) > 11 Then ButtonNovembre.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Enables the back-year button and all twelve month buttons, including those
    ''' ControllaEDisattivaBottoni turned off.
    ''' </summary>
    Public Sub RiattivaTuttiIBottoni()

        ButtonAnnoMeno.Enabled = True
        ButtonGennaio.Enabled = True
        ButtonFebbraio.Enabled = True
        ButtonMarzo.Enabled = True
        ButtonAprile.Enabled = True
        ButtonMaggio.Enabled = True
        ButtonGiugno.Enabled = True
        ButtonLuglio.Enabled = True
        ButtonAgosto.Enabled = True
        ButtonSettembre.Enabled = True
        ButtonOttobre.Enabled = True
        ButtonNovembre.Enabled = True
        ButtonDicembre.Enabled = True

    End Sub

    Private Sub ButtonAnnoPiù_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAnnoPiù.Click

        ' DateAdd keeps the month and day and adds one year.
        DataCorrente_internal = DateAdd(DateInterval.Year, 1, DataCorrente_internal)
        VisualizzaDataCorrente()
        ' After moving forward the buttons from the bound year no longer apply, so all are enabled
        ' again.
        RiattivaTuttiIBottoni()

    End Sub

    Private Sub ButtonGennaio_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonGennaio.Click

        ' Subtracting the current month count lands in December of the previous year, e.g. 1 May
        ' minus 5 months gives 1 December. Adding the target month then gives 1 January of the
        ' original year. DateAdd would clamp a day that does not exist in the target month.
        DataCorrente_internal = DateAdd(DateInterval.Month, -DataCorrente_internal.Month, DataCorrente_internal)
        DataCorrente_internal = DateAdd(DateInterval.Month, 1, DataCorrente_internal)
        VisualizzaDataCorrente()

    End Sub

    Private Sub ButtonFebbraio_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonFebbraio.Click

        ' Same two-step move as January, with a final offset of 2 to reach February of the same
        ' year.
        DataCorrente_internal = DateAdd(DateInterval.Month, -DataCorrente_internal.Month, DataCorrente_internal)
        DataCorrente_internal = DateAdd(DateInterval.Month, 2, DataCorrente_internal)
        VisualizzaDataCorrente()

    End Sub

    Private Sub ButtonMarzo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonMarzo.Click

        ' Same month swap; adding 3 after the step back to December lands on March.
        DataCorrente_internal = DateAdd(DateInterval.Month, -DataCorrente_internal.Month, DataCorrente_internal)
        DataCorrente_internal = DateAdd(DateInterval.Month, 3, DataCorrente_internal)
        VisualizzaDataCorrente()

    End Sub

    Private Sub ButtonAprile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAprile.Click

        ' Same month swap; adding 4 lands on April.
        DataCorrente_internal = DateAdd(DateInterval.Month, -DataCorrente_internal.Month, DataCorrente_internal)
        DataCorrente_internal = DateAdd(DateInterval.Month, 4, DataCorrente_internal)
        VisualizzaDataCorrente()

    End Sub

    Private Sub ButtonMaggio_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonMaggio.Click

        ' Same month swap; adding 5 lands on May.
        DataCorrente_internal = DateAdd(DateInterval.Month, -DataCorrente_internal.Month, DataCorrente_internal)
        DataCorrente_internal = DateAdd(DateInterval.Month, 5, DataCorrente_internal)
        VisualizzaDataCorrente()

    End Sub

    Private Sub ButtonGiugno_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonGiugno.Click

        ' Same month swap; adding 6 lands on June.
        DataCorrente_internal = DateAdd(DateInterval.Month, -DataCorrente_internal.Month, DataCorrente_internal)
        DataCorrente_internal = DateAdd(DateInterval.Month, 6, DataCorrente_internal)
        VisualizzaDataCorrente()

    End Sub

    Private Sub ButtonLuglio_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonLuglio.Click

        ' Same month swap; adding 7 lands on July.
        DataCorrente_internal = DateAdd(DateInterval.Month, -DataCorrente_internal.Month, DataCorrente_internal)
        DataCorrente_internal = DateAdd(DateInterval.Month, 7, DataCorrente_internal)
        VisualizzaDataCorrente()

    End Sub

    Private Sub ButtonAgosto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAgosto.Click

        ' Same month swap; adding 8 lands on August.
        DataCorrente_internal = DateAdd(DateInterval.Month, -DataCorrente_internal.Month, DataCorrente_internal)
        DataCorrente_internal = DateAdd(DateInterval.Month, 8, DataCorrente_internal)
        VisualizzaDataCorrente()

    End Sub

    Private Sub ButtonSettembre_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSettembre.Click

        ' Same month swap; adding 9 lands on September.
        DataCorrente_internal = DateAdd(DateInterval.Month, -DataCorrente_internal.Month, DataCorrente_internal)
        DataCorrente_internal = DateAdd(DateInterval.Month, 9, DataCorrente_internal)
        VisualizzaDataCorrente()

    End Sub

    Private Sub ButtonOttobre_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOttobre.Click

        ' Same month swap; adding 10 lands on October.
        DataCorrente_internal = DateAdd(DateInterval.Month, -DataCorrente_internal.Month, DataCorrente_internal)
        DataCorrente_internal = DateAdd(DateInterval.Month, 10, DataCorrente_internal)
        VisualizzaDataCorrente()

    End Sub

    Private Sub ButtonNovembre_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonNovembre.Click

        ' Same month swap; adding 11 lands on November.
        DataCorrente_internal = DateAdd(DateInterval.Month, -DataCorrente_internal.Month, DataCorrente_internal)
        DataCorrente_internal = DateAdd(DateInterval.Month, 11, DataCorrente_internal)
        VisualizzaDataCorrente()

    End Sub

    Private Sub ButtonDicembre_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDicembre.Click

        ' Adding 12 after stepping back to December of the previous year returns to December of
        ' the original year.
        DataCorrente_internal = DateAdd(DateInterval.Month, -DataCorrente_internal.Month, DataCorrente_internal)
        DataCorrente_internal = DateAdd(DateInterval.Month, 12, DataCorrente_internal)
        VisualizzaDataCorrente()

    End Sub

End Class
