''' <summary>
''' Modal dialog that creates or edits the description and MAC address of a hardware interface and
''' saves both in one stored-procedure call. ShowDialogConDati stores the connection settings and
''' Guids in fields, loads the two text boxes, and blocks on ShowDialog. ButtonOK_Click confirms
''' with the user, sends both trimmed values, and on success marks SwInterfacciaModificata and
''' ValoreRitorno before closing. After the dialog ends, ShowDialogConDati copies both values back
''' through its ByRef arguments only when that mark is set, and returns ValoreRitorno. Closing
''' without a successful save leaves both fields False.
''' </summary>
Public Class FormInterfacciaProprietà

    ''' <summary>
    ''' Guarded by SwControlloInizializzato, so only the first call per instance sets the connection
    ''' data and builds LogiXSP. Values passed on later calls are ignored.
    ''' </summary>
    Private Overloads Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short)
        If Me.SwControlloInizializzato = False Then
            Me.SwControlloInizializzato = True
            Me.NomeServer = NomeServer
            Me.NomeDataBase = NomeDatabase
            Me.ConnectionTimeOut = ConnectionTimeOut

            'Setta il contesto delle stored procedures
            Me.LogiXSP = New LanleRix.StoredProcedures.SP(ConnectionTimeOut)
        End If

    End Sub
    ''' <summary>
    ''' Create mode forces the automatic flag to False and clears both ByRef strings before display.
    ''' A cancelled create therefore returns False with DescrizioneInterfaccia and MACAddress set to
    ''' "". In edit mode a cancel leaves them as the caller passed them.
    ''' </summary>
    Public Overloads Function ShowDialogConDati(ByVal SwCreaNuovaInterfaccia As Boolean, ByVal SwInterfacciaAutomatica As Boolean, ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As System.Guid, ByVal SIDHardware As System.Guid, ByVal SIDInterfaccia As System.Guid, ByRef DescrizioneInterfaccia As String, ByRef MACAddress As String) As Boolean

        InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut)
        Me.SwCreaNuovaInterfaccia = SwCreaNuovaInterfaccia
        If Me.SwCreaNuovaInterfaccia Then
            SwInterfacciaAutomatica = False
            DescrizioneInterfaccia = ""
            MACAddress = ""
        End If
        Me.SwInterfacciaAutomatica = SwInterfacciaAutomatica
        Me.SIDOrganizzazione = SIDOrganizzazione
        Me.SIDHardware = SIDHardware
        Me.SIDInterfaccia = SIDInterfaccia

        Me.TextBoxDescrizioneInterfaccia.Text = DescrizioneInterfaccia
        Me.TextBoxMACAddress.Text = MACAddress
        ' Automatic interfaces lock both boxes and disable OK, so their data cannot be saved from
        ' this dialog.
        If Me.SwInterfacciaAutomatica Then
            Me.TextBoxDescrizioneInterfaccia.ReadOnly = True
            Me.TextBoxMACAddress.ReadOnly = True
            Me.ButtonOK.Enabled = False
        Else
            Me.TextBoxDescrizioneInterfaccia.ReadOnly = False
            Me.TextBoxMACAddress.ReadOnly = False
            Me.ButtonOK.Enabled = True
        End If

        ' These are reset on every call so a reused instance starts from "not saved".
        Me.SwInterfacciaModificata = False
        Me.ValoreRitorno = False

        'Visualizza il form
        ShowDialog()

        ' Both values are written back together, or neither is. They are trimmed exactly as in
        ' ButtonOK_Click.
        If Me.SwInterfacciaModificata Then
            DescrizioneInterfaccia = Trim(Me.TextBoxDescrizioneInterfaccia.Text)
            MACAddress = Trim(Me.TextBoxMACAddress.Text)
        End If

        ShowDialogConDati = Me.ValoreRitorno
    End Function

    ''' <summary>
    ''' Applies localized captions and clears the label backgrounds. It then sets the tab order
    ''' (description, MAC, OK, Annulla) and puts the cursor in the description box.
    ''' </summary>
    Private Sub FormInterfacciaProprietà_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        GlobalizzaControlli()

        Me.LabelDescrizioneInterfaccia.BackColor = Color.Transparent
        Me.LabelMACAddress.BackColor = Color.Transparent

        Dim i As Integer
        i = 0
        Me.TextBoxDescrizioneInterfaccia.TabIndex = i
        i = i + 1
        Me.TextBoxMACAddress.TabIndex = i
        i = i + 1
        Me.ButtonOK.TabIndex = i
        i = i + 1
        Me.ButtonAnnulla.TabIndex = i

        Me.TextBoxDescrizioneInterfaccia.Focus()

    End Sub

    ''' <summary>
    ''' The form title and the two field labels come from project resources, so they follow the
    ''' current UI culture.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        'form
        Me.Text = My.Resources.Proprietà_interfaccia

        'Labels
        Me.LabelDescrizioneInterfaccia.Text = My.Resources.Descrizione_interfaccia
        Me.LabelMACAddress.Text = My.Resources.Indirizzo_MAC

        'Buttons
        Me.ButtonOK.Text = My.Resources.OK
        Me.ButtonAnnulla.Text = My.Resources.Annulla
    End Sub

    ''' <summary>
    ''' The confirmation text depends on the mode. Answering No leaves the dialog open with nothing
    ''' saved.
    ''' </summary>
    Private Sub ButtonOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        Dim Risposta As MsgBoxResult
        Dim DescrizioneInterfaccia As String
        Dim MACAddress As String

        If Me.SwCreaNuovaInterfaccia = False Then
            Risposta = MsgBox(My.Resources.Confermi_la_modifica_dei_dati_dell_interfaccia, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Attenzione)
        Else
            Risposta = MsgBox(My.Resources.Confermi_la_creazione_della_nuova_interfaccia, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Attenzione)
        End If
        If Risposta = MsgBoxResult.Yes Then
            DescrizioneInterfaccia = Trim(Me.TextBoxDescrizioneInterfaccia.Text)
            MACAddress = Trim(Me.TextBoxMACAddress.Text)
            ' One call covers both create and edit, identified by the three Guids. Success is read
            ' afterwards from ErroreProcedura rather than from a return value.
            Me.LogiXSP.SPHardwareInterfacciaManualeCreaOModifica(Me.NomeServer, Me.NomeDataBase, False, Me.SIDOrganizzazione, Me.SIDHardware, Me.SIDInterfaccia, DescrizioneInterfaccia, MACAddress)
            If Not Me.LogiXSP.ErroreProcedura Then
                If Me.SwCreaNuovaInterfaccia = False Then
                    MsgBox(My.Resources.L_oggetto_è_stato_modificato_correttamente, MsgBoxStyle.Information, My.Resources.Attenzione)
                Else
                    MsgBox(My.Resources.L_oggetto_è_stato_creato_correttamente, MsgBoxStyle.Information, My.Resources.Attenzione)
                End If
                ' The flags must be set before Close so that the code after ShowDialog sees the
                ' save.
                Me.SwInterfacciaModificata = True
                Me.ValoreRitorno = True
                Me.Close()
            Else
                ' After an error the dialog stays open with the typed values, allowing another
                ' attempt.
                MsgBox(Me.LogiXSP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
        End If

    End Sub

#Region " Variables "

    Private SwControlloInizializzato As Boolean = False        'indica che il default di libreria è stato inizializzato

    ''' <summary>
    ''' Returned by ShowDialogConDati. It becomes True only through a successful save in
    ''' ButtonOK_Click.
    ''' </summary>
    Private ValoreRitorno As Boolean
    Private NomeServer As String
    Private NomeDataBase As String
    Private ConnectionTimeOut As Short
    ''' <summary>
    ''' Built once with the first timeout and reused by every later showing of this instance.
    ''' </summary>
    Private LogiXSP As LanleRix.StoredProcedures.SP

    Private SIDOrganizzazione As System.Guid
    Private SIDHardware As System.Guid
    Private SIDInterfaccia As System.Guid

    Private SwCreaNuovaInterfaccia As Boolean
    Private SwInterfacciaAutomatica As Boolean
    ''' <summary>
    ''' Set only after a successful save. It decides whether the ByRef arguments are overwritten.
    ''' </summary>
    Private SwInterfacciaModificata As Boolean = False

#End Region

End Class
