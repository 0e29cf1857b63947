' A modal dialog that shows and renames an existing operator of a support group. ShowDialogConDati
' stores the server, database, timeout, tree node and the three identifiers, then opens the form.
' The Load handler uses them to read the operator's current description and login from
' GruppiSupportoOperatori. OK sends the edited description through
' SP.SPOperatoreCreaOModifica_ASYNC and, on success, relabels the caller's tree node. A failure to
' open the connection or run the query is reported in a message box and the form is closed.
Imports System.Data.SqlClient
Imports LanleRix.ModuliComuni
Imports LanleRix.StoredProcedures

Public Class FormOperatoriProprietàOperatore250

#Region " Variabili "
    ' ********************************************************************************
    ’ Variabili locali corrispondenti alle proprietà
    ' ********************************************************************************
    Private NodoPadre As TreeNode
    '
    ' ********************************************************************************
    ’ Variabili locali
    ' ********************************************************************************
    Private ConnessioneSQL As SqlConnection
    Private ComandoSQL As SqlCommand
    Private TabellaSQL As SqlDataReader
    Private ErroreConnessioneSQL As Boolean
    Private ErroreComandoSQL As Boolean
    Private DescrizioneErroreSQL As String
    Private StringaSQL As String
    Private NomeServer As String
    Private NomeDataBase As String
    Private ConnectionTimeOut As Short
    Private DescrizioneOperatore As String
    Private LoginOperatore As String
    ''' <summary>
    ''' Together these three identifiers select the single operator row that is read on Load and
    ''' sent on OK.
    ''' </summary>
    Private SIDOrganizzazione As Guid
    Private SIDGruppoSupporto As Guid
    Private SIDOperatore As Guid
#End Region

#Region " Metodi Pubblici "
    ''' <summary>
    ''' Fields must be set before ShowDialog, because the Load handler raised by it reads them to
    ''' connect and query.
    ''' </summary>
    Public Sub ShowDialogConDati(ByVal Server As String, _
                                 ByVal DataBase As String, _
                                 ByVal ConnTimeOut As Short, _
                                 ByVal Nodo As TreeNode, _
                                 ByVal Organizzazione As Guid, _
                                 ByVal GruppoSupporto As Guid, _
                                 ByVal Operatore As Guid)
        '
        NomeServer = Server
        NomeDataBase = DataBase
        ConnectionTimeOut = ConnTimeOut
        NodoPadre = Nodo
        SIDOrganizzazione = Organizzazione
        SIDGruppoSupporto = GruppoSupporto
        SIDOperatore = Operatore
        '
        ShowDialog()
        '
    End Sub
#End Region

#Region " Metodi "
    Private Sub FormOperatoriProprietàOperatore_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '
        Dim SP As New SP(ConnectionTimeOut)
        '
        GlobalizzaControlli()
        LabelDescrizioneOperatore.BackColor = SystemColors.Control
        '
        With Me
            Dim ii As Integer = 0
            TextBoxDescrizioneOperatore.TabIndex = ii : ii += 1
            ButtonHelp.TabIndex = ii : ii += 1
            ButtonOK.TabIndex = ii : ii += 1
            ButtonAnnulla.TabIndex = ii : ii += 1
        End With
        '
        ConnessioneSQL = New SqlConnection(SP.StringaConnessione(NomeServer, NomeDataBase))
        Try
            ConnessioneSQL.Open()
        Catch Ex As Exception
            ' The error is kept in fields so the code below can show it and close the form instead
            ' of querying.
            ErroreConnessioneSQL = True
            DescrizioneErroreSQL = Ex.Message
        End Try
        '
        If ErroreConnessioneSQL = False Then
            '
            ' ********************************************************************************
            'Passo 1: leggo la descrizione e la login dell'operatore
            ' ********************************************************************************
            StringaSQL = "Select DescrizioneOperatore, suser_sname(SIDOperatoreNT) as LoginOperatore"
            StringaSQL += " from GruppiSupportoOperatori"
            StringaSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            StringaSQL += "   and SIDGruppoSupporto = '" & SIDGruppoSupporto.ToString & "'"
            StringaSQL += "   and SIDOperatore = '" & SIDOperatore.ToString & "'"
            ComandoSQL = New SqlCommand(StringaSQL, ConnessioneSQL)
            Try
                TabellaSQL = ComandoSQL.ExecuteReader
            Catch Ex As Exception
                ErroreComandoSQL = True
                DescrizioneErroreSQL = Ex.Message
            End Try
            '
            If ErroreComandoSQL = False Then
                '
                With TabellaSQL
                    ' With no matching row the text box stays empty, and the description and login
                    ' fields stay unset.
                    If .HasRows Then
                        .Read()
                        DescrizioneOperatore = Trim$(.GetString(0))
                        ' GetString fails when the column is NULL, as happens when suser_sname
                        ' cannot resolve the SID. The placeholder then stands in for the login.
                        Try
                            LoginOperatore = Trim$(.GetString(1))
                        Catch Ex As Exception
                            LoginOperatore = "---\---"
                        End Try
                        '
                        TextBoxDescrizioneOperatore.Text = DescrizioneOperatore
                        '
                    End If

                End With
                '
            Else
                ' The message shows the exception text stored by the failed ExecuteReader.
                MsgBox(DescrizioneErroreSQL, vbCritical + vbOKOnly, My.Resources.Attenzione)
                Me.Close()
            End If
            '
            ConnessioneSQL.Close()
            '
        Else
            MsgBox(DescrizioneErroreSQL, vbCritical + vbOKOnly, My.Resources.Attenzione)
            Me.Close()
        End If
        '
    End Sub

    Public Sub GlobalizzaControlli()
        '
        Text = My.Resources.Proprietà_operatore
        LabelDescrizioneOperatore.Text = My.Resources.Descrizione_operatore
        ButtonOK.Text = My.Resources.OK
        ButtonAnnulla.Text = My.Resources.Annulla
        '
    End Sub

    Private Sub ButtonAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click
        '
        Close()
        '
    End Sub

    ''' <summary>
    ''' This SP instance also receives the server and database, unlike the one built in Load.
    ''' </summary>
    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        '
        Dim SP As New SP(NomeServer, NomeDataBase, ConnectionTimeOut)
        '
        ' ********************************************************************************
        'Con questa modifica, il nome non deve essere più aggiornato in tabella solo al ritorno della procedura asincrona
        'Viene però memorizzato comunque lo stesso nella variabile
        ' ********************************************************************************
        DescrizioneOperatore = Trim$(TextBoxDescrizioneOperatore.Text)
        ' The trimmed description is kept in the field so the node label below uses the same text
        ' that was sent. The placeholder of an unresolved login is sent as an empty login.
        SP.SPOperatoreCreaOModifica_ASYNC(NomeServer, NomeDataBase, False, _
                                          SIDOrganizzazione, SIDGruppoSupporto, FunzioniRentador.GUID_NULLO, FunzioniRentador.GUID_NULLO, _
                                          If(LoginOperatore = "---\---", "", LoginOperatore), DescrizioneOperatore, False, "", "")
        ' On failure the form stays open with the text unchanged, so the user can retry or cancel.
        If SP.ErroreProcedura = False Then
            NodoPadre.Text = DescrizioneOperatore & " (" & LoginOperatore & ")"
            Close()
        Else
            MsgBox(SP.DescrizioneErrore, vbCritical + vbOKOnly, My.Resources.Attenzione)
        End If
        '
    End Sub

    ''' <summary>
    ''' Opens the same help topic as the new-operator dialog.
    ''' </summary>
    Private Sub ButtonHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click
        '
        Dim H As New Help35
        Dim MC As New ModuliComuni.ModuliComuni(30)
        '
        MC.ShowHelp(Me, H.HelpFile, CStr(HelpNavigator.Topic), H.TPHelpDeskRuoliGruppiSupportoEOperatori)
        '
    End Sub
#End Region

End Class
