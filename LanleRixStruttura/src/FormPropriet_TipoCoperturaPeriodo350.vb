' Modal dialog that collects a start and end time of day for one coverage period and saves it
' through the LanleRix stored-procedure wrapper. ShowDialogConDati copies the connection settings
' and identifiers into private fields, shows the form modally, and returns the outcome flag once
' the form closes. On load the four combo boxes are filled with two-digit values and set to 00.
' Changing the start hour or minute copies both start selections onto the end combos. OK builds
' the two times and calls SPPeriodoDiCoperturaCreaOModifica; the form closes only if that call
' reports no error.
Imports lx = LanleRix.StoredProcedures
Public Class FormProprietàTipoCoperturaPeriodo350

    ''' <summary>
    ''' Returned by ShowDialogConDati; becomes True only after a save without error, so cancelling
    ''' or closing the form returns False.
    ''' </summary>
    Private ValoriModificati_internal As Boolean
    Private NomeServer_internal As String
    Private NomeDataBase_internal As String
    Private ConnectionTimeOut_internal As Short
    ''' <summary>
    ''' These identifiers and the weekday byte are passed unchanged to the stored procedure on OK.
    ''' </summary>
    Private SIDOrganizzazione_internal As Guid
    Private SIDFornitore_internal As Guid
    Private SIDContratto_internal As Guid
    Private SIDCopertura_internal As Guid
    Private GiornoDellaSettimana_internal As Byte


    Public Function ShowDialogConDati(ByVal NomeServer As String, _
                ByVal NomeDataBase As String, _
                ByVal ConnectionTimeOut As Short, _
                ByVal SIDOrganizzazione As Guid, _
                ByVal SIDFornitore As Guid, _
                ByVal SIDContratto As Guid, _
                ByVal SIDCopertura As Guid, _
                ByVal GiornoDellaSettimana As Byte) As Boolean

        ' Assigning Nothing to a Boolean sets it to False, clearing any result from a previous use
        ' of the form.
        ValoriModificati_internal = Nothing

        NomeServer_internal = NomeServer
        NomeDataBase_internal = NomeDataBase
        ConnectionTimeOut_internal = ConnectionTimeOut
        SIDOrganizzazione_internal = SIDOrganizzazione
        SIDFornitore_internal = SIDFornitore
        SIDContratto_internal = SIDContratto
        SIDCopertura_internal = SIDCopertura
        GiornoDellaSettimana_internal = GiornoDellaSettimana


        Me.ShowDialog()

        Return ValoriModificati_internal
    End Function

    Private Sub FormProprietàTipoCoperturaPeriodo_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Dim i As Integer
        Dim StringaDaAggiungere As String

        GlobalizzaControlli()

        LabelOraInizio.BackColor = Color.Transparent
        LabelOraFine.BackColor = Color.Transparent

        ' Item index equals the numeric value. For example, i = 7 gives Str " 7", trimmed to "7",
        ' then "007", and the rightmost two characters are "07".
        For i = 0 To 23
            StringaDaAggiungere = "00" & Trim(Str(i))
            StringaDaAggiungere = Strings.Right(StringaDaAggiungere, 2)
            ComboBoxOraInizio.Items.Add(StringaDaAggiungere)
            ComboBoxOraFine.Items.Add(StringaDaAggiungere)
        Next


        For i = 0 To 59
            StringaDaAggiungere = "00" & Trim(Str(i))
            StringaDaAggiungere = Strings.Right(StringaDaAggiungere, 2)
            ComboBoxMinutiInizio.Items.Add(StringaDaAggiungere)
            ComboBoxMinutiFine.Items.Add(StringaDaAggiungere)
        Next

        ' Setting the start combos fires their SelectedIndexChanged handlers, which also move the
        ' end combos; the two lines after them still leave the end combos at 00.
        ComboBoxOraInizio.SelectedIndex = 0
        ComboBoxOraFine.SelectedIndex = 0
        ComboBoxMinutiInizio.SelectedIndex = 0
        ComboBoxMinutiFine.SelectedIndex = 0

    End Sub

    ''' <summary>
    ''' Sets the caption and label texts from localized resources, and appends the fixed hh.mm
    ''' format hint to the two labels.
    ''' </summary>
    Public Sub GlobalizzaControlli()

        Me.Text = My.Resources.Periodo_di_copertura

        LabelOraInizio.Text = My.Resources.Inizio & " (hh.mm)"
        LabelOraFine.Text = My.Resources.Fine & " (hh.mm)"
        ButtonOK.Text = My.Resources.OK
        ButtonAnnulla.Text = My.Resources.Annulla


    End Sub

    Private Sub ButtonOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonOK.Click
        Dim LocalSP As lx.SP
        Dim OraInizio As SqlTypes.SqlDateTime
        Dim OraFine As SqlTypes.SqlDateTime

        LocalSP = New lx.SP(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal)


        OraInizio = SqlTypes.SqlDateTime.MinValue
        ' Starts from SqlDateTime.MinValue (midnight on 1 January 1753) and adds the chosen hours
        ' and then minutes. For example, "09" and "30" give 09:30 on that date, so only the time
        ' of day varies.
        OraInizio = CType(DateAdd(DateInterval.Hour, Val(ComboBoxOraInizio.Text), CType(OraInizio, Date)), SqlTypes.SqlDateTime)
        OraInizio = CType(DateAdd(DateInterval.Minute, Val(ComboBoxMinutiInizio.Text), CType(OraInizio, Date)), SqlTypes.SqlDateTime)

        OraFine = SqlTypes.SqlDateTime.MinValue
        OraFine = CType(DateAdd(DateInterval.Hour, Val(ComboBoxOraFine.Text), CType(OraFine, Date)), SqlTypes.SqlDateTime)
        OraFine = CType(DateAdd(DateInterval.Minute, Val(ComboBoxMinutiFine.Text), CType(OraFine, Date)), SqlTypes.SqlDateTime)

        LocalSP.SPPeriodoDiCoperturaCreaOModifica(NomeServer_internal, _
                                                      NomeDataBase_internal, _
                                                      False, _
                                                      SIDOrganizzazione_internal, _
                                                      SIDFornitore_internal, _
                                                      SIDContratto_internal, _
                                                      SIDCopertura_internal, _
                                                      GiornoDellaSettimana_internal, _
                                                      CType(OraInizio, Date), _
                                                      CType(OraFine, Date))

        ' On error the message is shown and the form stays open, so the user can change the times
        ' and press OK again.
        If LocalSP.ErroreProcedura = False Then
            ValoriModificati_internal = True
            Me.Close()
        Else
            MsgBox(LocalSP.DescrizioneErrore, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If


    End Sub

    Private Sub ComboBoxOraInizio_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ComboBoxOraInizio.SelectedIndexChanged

        ' Both start handlers copy the start hour and minute to the end combos, so the end
        ' defaults to the start time until the user changes it.
        ComboBoxOraFine.SelectedIndex = ComboBoxOraInizio.SelectedIndex
        ComboBoxMinutiFine.SelectedIndex = ComboBoxMinutiInizio.SelectedIndex

    End Sub

    Private Sub ComboBoxMinutiInizio_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ComboBoxMinutiInizio.SelectedIndexChanged

        ComboBoxOraFine.SelectedIndex = ComboBoxOraInizio.SelectedIndex
        ComboBoxMinutiFine.SelectedIndex = ComboBoxMinutiInizio.SelectedIndex

    End Sub
End Class
