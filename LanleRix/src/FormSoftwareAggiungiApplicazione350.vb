' Shows a modal dialog that adds an application, described by a software provider and a free-text
' description, to one piece of hardware of an organization. The caller must open it through
' ShowDialogConDati, which stores the server, database, timeout and the two GUIDs before showing
' the form. The Load handler needs those values to read the providers from
' HardwareSoftwareProviders into the image combo. OK sends the selected provider code and trimmed
' description to the stored-procedure wrapper. The dialog returns True only after a successful
' insert.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni
Imports LanleRix.Registry
Imports LanleRix.ImageControls

Public Class FormSoftwareAggiungiApplicazione350
    ''' <summary>
    ''' Stays False unless the insert in ButtonOK_Click succeeds, so closing the dialog any other
    ''' way returns False.
    ''' </summary>
    Private ValoreRitorno As Boolean = False
    Private NomeServer As String = ""
    Private NomeDataBase As String = ""
    Private ConnectionTimeOut As Short
    Private SIDOrganizzazioneCorrente As Guid
    Private SIDHardwareCorrente As Guid
    Private Icone As New IconeHardware.Icone
    '-------------------------------------------------------
    Public Function ShowDialogConDati(ByVal Server As String, ByVal DataBase As String, ByVal ConnTimeOut As Short, ByVal SIDOrganizzazione As Guid, ByVal SIDHardware As Guid) As Boolean
        NomeServer = Server
        NomeDataBase = DataBase
        ConnectionTimeOut = ConnTimeOut
        SIDOrganizzazioneCorrente = SIDOrganizzazione
        SIDHardwareCorrente = SIDHardware
        ' ShowDialog blocks until the form closes, so the next line reads the final outcome; the
        ' fields above must be set first because Load already uses them.
        Me.ShowDialog()
        ShowDialogConDati = ValoreRitorno
    End Function
    '-------------------------------------------------------
    Private Sub FormHardwareAggiungiComponente_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        GlobalizzaControlli()

        LabelSoftwareProvider.BackColor = System.Drawing.SystemColors.Control
        LabelDescrizioneComponente.BackColor = System.Drawing.SystemColors.Control

        TextBoxDescrizioneComponente.Text = ""
        ' Gives consecutive tab indices 0 to 3 to the combo, text box, OK and Annulla, in that
        ' order.
        Dim TI As Integer = 0
        ImageComboSoftwareProvider.TabIndex = TI : TI += 1
        TextBoxDescrizioneComponente.TabIndex = TI : TI += 1
        ButtonOK.TabIndex = TI : TI += 1
        ButtonAnnulla.TabIndex = TI
        CaricaComboSoftwareProviders()
    End Sub
    '----------------------------------------------------------------------------
    Public Sub GlobalizzaControlli()
        Me.Text = My.Resources.Resources.Nuova_applicazione
        LabelSoftwareProvider.Text = My.Resources.Resources.Software_Provider
        LabelDescrizioneComponente.Text = My.Resources.Resources.Descrizione_componente
        ButtonOK.Text = My.Resources.Resources.OK
        ButtonAnnulla.Text = My.Resources.Resources.Annulla
    End Sub
    '----------------------------------------------------------------------------
    Public Sub CaricaComboSoftwareProviders()
        Dim Conn As SqlConnection
        Dim objComm As SqlCommand
        Dim objRead As SqlDataReader = Nothing
        Dim ErroreCarica As Boolean
        Dim ErrMessage As String = ""
        Dim sSql As String
        Dim SoftwareProvider As String = ""
        Dim DescrizioneSoftwareProvider As String = ""
        ' Here SP is built from the timeout alone and only supplies the connection string for the
        ' given server and database.
        Dim ProcedureSP As New SP(ConnectionTimeOut)
        Conn = New SqlConnection(ProcedureSP.StringaConnessione(NomeServer, NomeDataBase))
        Try
            Conn.Open()
        Catch ex As Exception
            ErrMessage = ex.Message
            ErroreCarica = True
        End Try
        ' ErroreCarica carries a failure from opening forward, so neither the query nor the reader
        ' runs; on any failure the message is shown and the combo is disabled.
        If ErroreCarica = False Then
            sSql = "Select SoftwareProvider, DescrizioneSoftwareProvider"
            sSql = sSql & " from HardwareSoftwareProviders"
            sSql = sSql & " order by SoftwareProvider"
            objComm = New SqlCommand(sSql, Conn)

            Try
                objRead = objComm.ExecuteReader
            Catch ex As Exception
                ErrMessage = ex.Message
                ErroreCarica = True
            End Try
            If ErroreCarica = False Then
                With objRead
                    If .HasRows Then
                        Do While .Read()
                            ' Codes are trimmed and uppercased, so a stored code " x1 " with
                            ' description "Demo " becomes tag "X1" and text "(X1) - Demo".
                            SoftwareProvider = UCase(Trim(.GetString(0)))
                            DescrizioneSoftwareProvider = Trim(.GetString(1))
                            Dim ActualImage As New ImageControlItem
                            ' The icon index is resolved per provider code against the same server
                            ' and database, then taken from the dynamic image list.
                            ActualImage.Image = Icone.ImageListDinamica.Images(Icone.CodiceIconaDinamicaSoftwareProvider(NomeServer, NomeDataBase, SoftwareProvider))
                            ActualImage.Text = "(" & SoftwareProvider & ") - " & DescrizioneSoftwareProvider
                            ActualImage.Tag = SoftwareProvider
                            Me.ImageComboSoftwareProvider.AddItem(ActualImage)
                        Loop
                        .Close()
                        ' Runs only when rows exist, so an empty provider table leaves the combo
                        ' with no selection.
                        ImageComboSoftwareProvider.SelectedIndex = 0
                    End If
                End With
                Conn.Close()
            Else
                MsgBox(ErrMessage, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                Me.ImageComboSoftwareProvider.Enabled = False
                Conn.Close()
            End If
        Else
            MsgBox(ErrMessage, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
            Me.ImageComboSoftwareProvider.Enabled = False
        End If
    End Sub
    '----------------------------------------------------------------------------
    Private Sub ButtonOK_Click(sender As Object, e As EventArgs) Handles ButtonOK.Click
        Dim SoftwareProvider As String = ""
        Dim DescrizioneSoftware As String = ""
        Dim ProcedureSP As New SP(NomeServer, NomeDataBase, ConnectionTimeOut)

        DescrizioneSoftware = Trim(TextBoxDescrizioneComponente.Text)
        ' A description that is empty after trimming is rejected and the dialog stays open.
        If DescrizioneSoftware <> "" Then
            ' With no selected item, as after an empty or failed load, the exception is caught and
            ' an empty provider code is sent instead.
            Try
                SoftwareProvider = CStr(ImageComboSoftwareProvider.SelectedItem.Tag)
            Catch ex As Exception
                SoftwareProvider = ""
            End Try
            ProcedureSP.SPHardwareComponenteSoftwareAggiuntaManuale(NomeServer, NomeDataBase, False, SIDOrganizzazioneCorrente, SIDHardwareCorrente, SoftwareProvider, DescrizioneSoftware, False)
            ' The wrapper reports its outcome through ErroreProcedura and DescrizioneErrore rather
            ' than by throwing.
            If ProcedureSP.ErroreProcedura = False Then
                'Alimento variabile di ritorno e chiudo
                ValoreRitorno = True
                MsgBox(My.Resources.Resources.L_applicazione_è_stata_creata_correttamente, MsgBoxStyle.Information, My.Resources.Resources.Attenzione)
                Me.Close()
            Else
                ' On failure the dialog stays open with its input intact, so the user can retry or
                ' cancel.
                MsgBox(ProcedureSP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
            End If
        Else
            MsgBox(My.Resources.Resources.Impossibile_inserire_una_stringa_vuota, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
        End If
    End Sub
End Class
