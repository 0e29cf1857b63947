' Handles the priority and coverage selections on this form and opens the limits dialog. Choosing
' a priority reads the standard response and fix minutes for the current organization, contract
' and priority from ContrattiTipiPriorità, stores them in MinutiResponse and MinutiFix, and shows
' them in two labels. Choosing a coverage stores it and redraws the chart through DisegnaGrafico.
' Both selection handlers do nothing while SwFinestraInCaricamento is True, so the loading code
' must clear that flag before user changes take effect. The limits button passes the combos'
' current Tag values to FormApriChiamataFigliaMostraLimiti, which computes the deadlines itself.
Imports System.Windows.Forms
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni
Imports LanleRix.ModuliStampa
Imports LanleRix.Layout
Imports LanleRix.ImageControls
Imports LanleRix.Registry
Imports System.Drawing.Printing

Partial Public Class FormApriChiamataFiglia
    Inherits System.Windows.Forms.Form

    Private Sub ImageComboTipiPriorità_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ImageComboTipiPriorità.SelectedIndexChanged

        'Note:
        ' 1) Configurazione dei tempi standard per Organizzazione-Contratto-Priorità.

        Dim MioSqlDR As System.Data.SqlClient.SqlDataReader = Nothing
        Dim MiaQuery As String
        ' SwAvvenutoErrore marks a failed connection open and SwAvvenutoErrore1 a failed query;
        ' each leads to a different fallback below.
        Dim SwAvvenutoErrore As Boolean
        Dim SwAvvenutoErrore1 As Boolean
        Dim Messaggio As String
        Dim MioSqlComm As System.Data.SqlClient.SqlCommand
        Dim MiaConnessione As System.Data.SqlClient.SqlConnection

        ' Selection changes raised while the form is still loading are ignored, so SIDPriorità and
        ' the minute labels keep whatever the loading code set.
        If Me.SwFinestraInCaricamento = False Then

            ' The selected item's Tag carries the priority Guid that keys the lookup below.
            Me.SIDPriorità = Me.ImageComboTipiPriorità.SelectedItem.Tag
            MiaConnessione = New System.Data.SqlClient.SqlConnection(Me.LogiXSP_internal.StringaConnessione(Me.NomeServer_internal, Me.NomeDataBase_internal))

            ' If the connection cannot open, the error is shown and MinutiResponse, MinutiFix and
            ' both labels are reset to zero.
            Try

                MiaConnessione.Open()

            Catch ex As Exception

                SwAvvenutoErrore = True
                Messaggio = ex.Message
                MessageBox.Show(Messaggio, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Me.MinutiResponse = 0
                Me.MinutiFix = 0

            End Try

            If Not (SwAvvenutoErrore) Then
                Try

                ' Only the ids are passed as parameters, so the times returned belong to this
                ' priority under the form's current organization and contract.
                MiaQuery = "Select MinutiResponse, MinutiFix"
                MiaQuery = MiaQuery & " from ContrattiTipiPriorità"
                MiaQuery = MiaQuery & " where SIDOrganizzazione = @SIDOrganizzazione"
                MiaQuery = MiaQuery & "   and SIDContratto = @SIDContratto"
                MiaQuery = MiaQuery & "   and SIDPriorità = @SIDPriorita"
                MioSqlComm = New System.Data.SqlClient.SqlCommand(MiaQuery, MiaConnessione)
                MioSqlComm.Parameters.AddWithValue("@SIDOrganizzazione", Me.SIDOrganizzazione)
                MioSqlComm.Parameters.AddWithValue("@SIDContratto", Me.SIDContratto)
                MioSqlComm.Parameters.AddWithValue("@SIDPriorita", Me.SIDPriorità)

                Try

                    ' A failed ExecuteReader only sets the flag and keeps the message; the Else
                    ' branch below then disables the priority choice instead of showing the error.
                    MioSqlDR = MioSqlComm.ExecuteReader()

                Catch ex As Exception

                    SwAvvenutoErrore1 = True
                    Messaggio = ex.Message

                End Try

                If Not (SwAvvenutoErrore1) Then

                    With MioSqlDR

                        ' Only the first matching row is read, and no row gives zero for both
                        ' times. GetInt16 needs both columns to be smallint; any other type throws
                        ' InvalidCastException, which leaves the handler after the Finally closes
                        ' the connection.
                        If .HasRows Then

                            .Read()

                            Me.MinutiResponse = .GetInt16(0)
                            Me.MinutiFix = .GetInt16(1)

                        Else

                            Me.MinutiResponse = 0
                            Me.MinutiFix = 0

                        End If

                        .Close()

                    End With

                Else

                    ' On a failed query the combo gets an extra item with the
                    ' IMMAGINE_PRIORITA_VIETATA icon whose text and Tag are GUID_NULLO.
                    ' SIDPriorità also becomes GUID_NULLO, and the combo is disabled so no other
                    ' priority can be picked.
                    Dim MioElementoCombo As New ImageControlItem

                    MioElementoCombo.Image = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_PRIORITA_VIETATA)
                    Me.SIDPriorità = GUID_NULLO
                    MioElementoCombo.Text = Me.SIDPriorità.ToString
                    MioElementoCombo.Tag = Me.SIDPriorità
                    Me.ImageComboTipiPriorità.AddItem(MioElementoCombo)
                    Me.ImageComboTipiPriorità.Enabled = False

                    Me.MinutiResponse = 0
                    Me.MinutiFix = 0

                End If

                Finally
                    ' The connection is closed on every path where it opened, including a failed
                    ' query or row.
                    MiaConnessione.Close()
                End Try

            End If

            ' Labels are refreshed on the success path and on a failed query or connection.
            Me.LabelMinutiResponse1.Text = Me.MinutiResponse
            Me.LabelMinutiFix1.Text = Me.MinutiFix

        End If

    End Sub

    Private Sub ImageComboTipiCopertura_Load(sender As Object, e As EventArgs) Handles ImageComboTipiCopertura.Load

    End Sub

    ''' <summary>
    ''' A coverage change stores the Tag Guid in SIDCopertura and redraws the chart for
    ''' organization, contract and coverage; the selected priority plays no part here.
    ''' </summary>
    Private Sub ImageComboTipiCopertura_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ImageComboTipiCopertura.SelectedIndexChanged

        If Not (Me.SwFinestraInCaricamento) Then

            Me.SIDCopertura = ImageComboTipiCopertura.SelectedItem.Tag
            DisegnaGrafico(Me.SIDOrganizzazione, Me.SIDContratto, Me.SIDCopertura)

        End If

    End Sub

    ''' <summary>
    ''' Contract, priority and coverage are read straight from the combos' Tags rather than from the
    ''' fields, while organization and hardware come from the fields. The dialog loads its data
    ''' before it opens and is modal.
    ''' </summary>
    Private Sub ButtonMostraLimiti_Click(sender As Object, e As EventArgs) Handles ButtonMostraLimiti.Click

        Dim oform As New FormApriChiamataFigliaMostraLimiti
        oform.ShowDialogConDati(Server:=Me.NomeServer_internal,
                          DataBase:=Me.NomeDataBase_internal,
                          ConnTimeOut:=Me.ConnectionTimeOut_internal,
                          Organizzazione:=Me.SIDOrganizzazione,
                          Contratto:=ImageComboContratti.SelectedItem.Tag,
                          Priorità:=ImageComboTipiPriorità.SelectedItem.Tag,
                          Copertura:=ImageComboTipiCopertura.SelectedItem.Tag,
                          Hardware:=Me.SIDHardware,
                          LongDateTimeFormat:=Me.FormatoDataOraLunga)

    End Sub

End Class
