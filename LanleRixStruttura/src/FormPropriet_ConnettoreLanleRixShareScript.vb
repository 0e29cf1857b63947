' Shows a modal dialog where the user types or browses to a script share path, then registers it
' on a remote connector through .NET Remoting. ShowDialogConDati copies the connection details
' into fields, fills the text box, blocks on ShowDialog, then returns ValoreRitorno and writes
' StringaScriptShare back to the caller. ButtonOK_Click builds a TCP URL from those fields, gets a
' Metodi proxy, and either adds a new share or renames the existing one. Only a success result
' updates StringaScriptShare and closes the form. Error results show a message and leave the
' dialog open.
Imports LanleRixCon.MetodiRemoti

Public Class FormProprietàConnettoreLanleRixShareScript

    Private NomeServerSQL As String
    Private NomeDataBase As String
    Private ConnectionTimeOut As Short
    Private NomeServerConnettore As String
    Private PortaTCP As Integer
    Private StringaScriptShare As String 'viene dal module e può essere uguale a stringa vuota se creo nuovo ScriptShare
    ''' <summary>
    ''' Holds its enum default until a button handler assigns it, so closing the form another way
    ''' returns whatever it held.
    ''' </summary>
    Private ValoreRitorno As ReturnGestioneScriptShare

    ''' <summary>
    ''' The caller's StringaShare is overwritten after the dialog closes; it changes only when OK
    ''' succeeds, because StringaScriptShare is reassigned only in the success cases.
    ''' </summary>
    Public Function ShowDialogConDati(ByRef StringaShare As String, ByVal ServerSQL As String, ByVal DataBase As String, ByVal ConnTimeOut As Short, _
    ByVal ServerConnettore As String, ByVal Porta As String) As ReturnGestioneScriptShare

        'imposto variabili locali
        NomeServerSQL = ServerSQL
        NomeDataBase = DataBase
        ConnectionTimeOut = ConnTimeOut
        NomeServerConnettore = ServerConnettore
        ' CInt throws before the dialog appears if Porta is empty or not numeric.
        PortaTCP = CInt(Porta)
        StringaScriptShare = StringaShare
        'imposto variabili con cui l'utente puo' interagire
        TextBoxScriptShare.Text = StringaScriptShare
        ' Blocks until the form closes; the click handlers set ValoreRitorno and
        ' StringaScriptShare meanwhile.
        ShowDialog()
        StringaShare = StringaScriptShare
        ShowDialogConDati = ValoreRitorno

    End Function

    Private Sub FormProprietàConnettoreLanleRixShareScript_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'imposto tabindex
        Dim Pos As Integer

        'imposto lingua del form
        Call GlobalizzaControlli()

        LabelScriptShare.BackColor = System.Drawing.SystemColors.Control

        ' Tab order runs text box, browse, open, OK, cancel as 0 through 4.
        Pos = 0
        TextBoxScriptShare.TabIndex = Pos
        Pos = Pos + 1
        ButtonSfoglia.TabIndex = Pos
        Pos = Pos + 1
        ButtonApri.TabIndex = Pos
        Pos = Pos + 1
        ButtonOK.TabIndex = Pos
        Pos = Pos + 1
        ButtonAnnulla.TabIndex = Pos

    End Sub

    Public Sub GlobalizzaControlli()

        'form lingualizer automatico
        Me.Text = My.Resources.Condivisione_script
        'Localizzazione label
        LabelScriptShare.Text = My.Resources.Condivisione_script
        'Localizzazione bottoni
        ButtonApri.Text = My.Resources.Apri
        ButtonOK.Text = My.Resources.OK
        ButtonAnnulla.Text = My.Resources.Annulla

    End Sub

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click


        Dim EccezzioneIntercettata As Boolean = False
        ' This instance is used only for its type in the GetObject call and is then replaced by
        ' the proxy.
        Dim oMetodo As New LanleRixCon.MetodiRemoti.Metodi


        ' A path of only spaces counts as empty and is rejected before any remote call.
        If Trim(TextBoxScriptShare.Text) = "" Then

            MsgBox(My.Resources.Percorso_condivisione_script_non_valido, CType(MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, MsgBoxStyle), My.Resources.Attenzione)
            TextBoxScriptShare.Focus()
            Exit Sub

        End If

        '******************************************************************
        'Salvo la chiave al client
        '******************************************************************
        Dim NomeServerConn As String = "tcp://" & NomeServerConnettore & ":" & CStr(PortaTCP) & "/Metodi"
        'RICONNESSIONE A TUTTA LA CONSOLE .NET 
        oMetodo = CType(Activator.GetObject(oMetodo.GetType(), NomeServerConn), LanleRixCon.MetodiRemoti.Metodi)
        If oMetodo Is Nothing Then
            'oppure il Connettore BackOffice potrebbe essere spento
            MsgBox(My.Resources.Server_non_trovato_o_console_del_servizio_non_disponibile, CType(MsgBoxStyle.OkCancel + MsgBoxStyle.Critical, MsgBoxStyle), My.Resources.Attenzione)
            Exit Sub
        End If


        ' An empty original means a new share. Otherwise the share is renamed only if the trimmed
        ' text differs ignoring case, so "\\SRV\Script" against "\\srv\script " makes no remote
        ' call and counts as a successful modify.
        If StringaScriptShare = "" Then
            'nuovo script share
            Try
                ValoreRitorno = oMetodo.AggiungiScriptShare(Trim(TextBoxScriptShare.Text))
            Catch ex As Exception
                EccezzioneIntercettata = True
            End Try

        ElseIf UCase(Trim(StringaScriptShare)) <> UCase(Trim(TextBoxScriptShare.Text)) Then
            'modifica di uno script share
            Try
                ValoreRitorno = oMetodo.ModificaScriptShare(StringaScriptShare, Trim(TextBoxScriptShare.Text))
            Catch ex As Exception
                EccezzioneIntercettata = True
            End Try

        Else
            ValoreRitorno = ReturnGestioneScriptShare.MODIFICA_VALORE_SCRIPTSHARE_ESEGUITO
        End If

        ' Any exception from the add or modify call gets the same not-responding message and the
        ' dialog stays open.
        If EccezzioneIntercettata = True Then

            MsgBox(My.Resources.La_console_comandi_del_connettore_non_risponde_Il_connettore_potrebbe_essere_non_avviato_o_avere_una_porta_di_comunicazione_sbagliata, CType(MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, MsgBoxStyle), My.Resources.Attenzione)
            Exit Sub

        Else

            ' Only the two success values store the trimmed text and close. Each failure value
            ' shows its own message. A value not listed here does nothing.
            Select Case ValoreRitorno

                'Scrittura chiave in ritorno
                Case ReturnGestioneScriptShare.CREAZIONE_VALORE_SCRIPTSHARE_ESEGUITO

                    StringaScriptShare = Trim(TextBoxScriptShare.Text)
                    Me.Close()

                Case ReturnGestioneScriptShare.MODIFICA_VALORE_SCRIPTSHARE_ESEGUITO

                    StringaScriptShare = Trim(TextBoxScriptShare.Text)
                    Me.Close()

                'errori in ritorno
                Case ReturnGestioneScriptShare.CREAZIONE_CHIAVE_SCRIPTSHARES_FALLITA

                    MsgBox(My.Resources.Creazione_chiave_ScriptShares_per_il_connettore_fallita, CType(MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, MsgBoxStyle), My.Resources.Attenzione)

                Case ReturnGestioneScriptShare.CREAZIONE_VALORE_SCRIPTSHARE_FALLITO

                    MsgBox(My.Resources.Creazione_script_share_fallita, CType(MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, MsgBoxStyle), My.Resources.Attenzione)

                Case ReturnGestioneScriptShare.MODIFICA_VALORE_SCRIPTSHARE_FALLITO

                    MsgBox(My.Resources.Modifica_script_share_fallita, CType(MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, MsgBoxStyle), My.Resources.Attenzione)

                Case ReturnGestioneScriptShare.LETTURA_CHIAVE_SCRIPTSHARES_FALLITA

                    MsgBox(My.Resources.Impossibile_leggere_la_chiave_del_connettore, CType(MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, MsgBoxStyle), My.Resources.Attenzione)

                Case ReturnGestioneScriptShare.VALORE_SCRIPTSHARE_GIA_PRESENTE

                    MsgBox(My.Resources.La_condivisione_script_è_già_presente, CType(MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, MsgBoxStyle), My.Resources.Attenzione)

            End Select
        End If

    End Sub

    Private Sub ButtonAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click

        ' Sets only the return value; closing is left to the form.
        ValoreRitorno = ReturnGestioneScriptShare.VALORE_SCRIPTSHARE_NON_PRESENTE

    End Sub

    Private Sub ButtonSfoglia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSfoglia.Click

        Dim SfogliaPercorsoCondShare As New FolderBrowserDialog
        Dim NomeServerLocale As String

        Try
            ' If the machine name cannot be read, browsing starts from localhost instead.
            NomeServerLocale = System.Environment.MachineName()
        Catch ex As Exception
            NomeServerLocale = "localhost"
        End Try

        'Apro la finestra di selezione device
        SfogliaPercorsoCondShare.ShowNewFolderButton = False
        ' Starts the browser at the UNC root of the machine, for example \\PC01 for a machine
        ' named PC01.
        SfogliaPercorsoCondShare.SelectedPath = "\\" & NomeServerLocale

        If SfogliaPercorsoCondShare.ShowDialog() = DialogResult.OK Then

            TextBoxScriptShare.Text = SfogliaPercorsoCondShare.SelectedPath


        End If


    End Sub

    Private Sub ButtonApri_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonApri.Click

        Dim IntercettaExceptionShare As Boolean = False

        If Trim(TextBoxScriptShare.Text) <> "" Then

            Try
                ' Passes the untrimmed text to Process.Start. On success the dialog closes without
                ' contacting the connector, so ValoreRitorno and StringaScriptShare keep their
                ' current values.
                Call System.Diagnostics.Process.Start(TextBoxScriptShare.Text)
            Catch excSh As Exception
                IntercettaExceptionShare = True
                ' On failure the exception message is shown and the dialog stays open.
                MsgBox(excSh.Message, CType(MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, MsgBoxStyle), My.Resources.Attenzione)
            End Try

            If IntercettaExceptionShare = False Then
                Me.Close()
            End If

        End If

    End Sub
End Class
