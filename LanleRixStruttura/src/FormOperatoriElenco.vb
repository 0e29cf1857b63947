' Shows a modal list of operators read from the database and lets the user pick one by
' double-clicking it. ShowDialogConDati stores the connection settings and the caller's operator
' values in fields, then shows the form. After the form closes, it copies the fields back through
' its ByRef arguments and returns whether the edit was confirmed. Load fills the list from a
' stored procedure. A double-click opens a property dialog chosen by database version, records the
' picked login and closes the form.
Imports System.Windows.Forms
Imports LanleRix.ImageControls
Imports LanleRix.StoredProcedures
Imports System.Data
Imports System.Data.SqlClient
Imports LanleRix.ModuliComuni
Imports LanleRix.Forms

Public Class FormOperatoriElenco

    Private NomeServer As String
    Private NomeDataBase As String
    Private ConnectionTimeOut As Short
    Private VersioneDataBase As Version
    Private IconaSelezionata As Integer
    Private SwPremutoOK As Boolean

    Private ConnessioneSQL As SqlConnection
    Private ComandoSQL As SqlCommand
    Private TabellaSQL As SqlDataReader
    ''' <summary>
    ''' These are set during Load when opening the connection or running the list query fails.
    ''' DescrizioneErroreSQL keeps the exception text that Load shows once loading ends.
    ''' </summary>
    Private ErroreConnessioneSQL As Boolean
    Private ErroreComandoSQL As Boolean
    Private DescrizioneErroreSQL As String

    ''' <summary>
    ''' These hold the values the caller passed to ShowDialogConDati. The edit dialog opened on
    ''' double-click reads and updates them, and ShowDialogConDati hands them back afterwards.
    ''' </summary>
    Private DescrizioneOperatoreInterna As String
    Private EMailOperatoreInterna As String
    Private TelefonoOperatoreInterno As String
    Private LoginOperatoreInterno As String
    Private DescrizioneOperatoreInterno As String

    Private StringaSQL As String
    Private OperatoreCreato As Boolean

    Private Icone As New LanleRix.IconeHardware.Icone

    ''' <summary>
    ''' Blocks until the form closes. It returns True only when the property dialog opened by a
    ''' double-click was confirmed, and False when the list is cancelled or simply closed.
    ''' </summary>
    Public Function ShowDialogConDati(ByVal Server As String, ByVal DataBase As String, ByVal ConnTimeOut As Short, ByVal VersioneDB As Version, ByRef LoginOperatore As String, ByRef DescrizioneOperatore As String, ByRef EMailOperatore As String, ByRef TelefonoOperatore As String) As Boolean

        NomeServer = Server
        NomeDataBase = DataBase
        ConnectionTimeOut = ConnTimeOut
        VersioneDataBase = VersioneDB

        LoginOperatoreInterno = LoginOperatore
        DescrizioneOperatoreInterna = DescrizioneOperatore
        EMailOperatoreInterna = EMailOperatore
        TelefonoOperatoreInterno = TelefonoOperatore

        ShowDialog()

        LoginOperatore = LoginOperatoreInterno
        DescrizioneOperatore = DescrizioneOperatoreInterna
        EMailOperatore = EMailOperatoreInterna
        TelefonoOperatore = TelefonoOperatoreInterno

        Return OperatoreCreato
    End Function

    Private Sub FormOperatoriElenco_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Dim Appoggio As New Asset
        Dim SP30 As New SP(ConnectionTimeOut)
        Dim S30 As New LanleRix.StoredProcedures.Schema30

        Dim DescrizioneOperatore As String

        GlobalizzaControlli()

        System.Windows.Forms.Application.DoEvents()

        ' Starts False so that closing the window without a double-click reports no confirmed
        ' operator.
        OperatoreCreato = False

        ConnessioneSQL = New SqlConnection(SP30.StringaConnessione(NomeServer, NomeDataBase))
        ' A failed open sets the error flag; the list stays empty and the error is shown at the end of loading.
        Try
            ConnessioneSQL.Open()
        Catch ex As Exception
            ErroreConnessioneSQL = True
            DescrizioneErroreSQL = ex.Message
        End Try

        If Not ErroreConnessioneSQL Then
            ' The procedure name is looked up in the schema table and executed without parameters.
            ' Each returned row becomes one list entry.
            StringaSQL = "execute " & S30.OggettoDataBase(LanleRix.StoredProcedures.CodiceOggetto30.SPUtenteNTElenca).NomeOggetto
            ComandoSQL = New SqlCommand(StringaSQL, ConnessioneSQL)
            Try
                TabellaSQL = ComandoSQL.ExecuteReader()
            Catch ex As Exception
                ErroreComandoSQL = True
                DescrizioneErroreSQL = ex.Message
            End Try

            If Not ErroreComandoSQL Then
                With TabellaSQL
                    If .HasRows Then
                        Do While .Read
                            ' Column 0 holds the login, which is trimmed and kept in the item's
                            ' Tag. Column 2 supplies the text shown in the list.
                            Dim LoginOperatore As String = Trim(.GetString(0))
                            Try
                                DescrizioneOperatore = .GetString(1)
                            Catch ex As Exception

                            End Try
                            ' GetString throws on a NULL or non-string value, so such a row shows
                            ' the placeholder instead of aborting the whole load.
                            Try
                                DescrizioneOperatore = Trim(.GetString(2))
                            Catch ex As Exception
                                DescrizioneOperatore = "---\---"
                            End Try
                            Dim ImmagineLista As New ImageControlItem

                            ImmagineLista.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_OPERATORE)
                            ImmagineLista.Text = DescrizioneOperatore
                            ImmagineLista.Tag = LoginOperatore

                            ListBoxOperatori.AddItem(ImmagineLista)
                        Loop
                    End If
                End With
            End If
            ' Closing the connection also closes the reader, so the list is complete by this
            ' point.
            ConnessioneSQL.Close()
        End If
        If ErroreConnessioneSQL Or ErroreComandoSQL Then
            MsgBox(DescrizioneErroreSQL, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If
    End Sub

    Public Sub GlobalizzaControlli()
        Me.Text = My.Resources.Elenco_operatori
        ButtonAnnulla.Text = My.Resources.Annulla
    End Sub

    Private Sub ButtonAnnulla_Click(sender As Object, e As EventArgs) Handles ButtonAnnulla.Click
        OperatoreCreato = False

        Me.Close()
    End Sub

    Private Sub ListBoxOperatori_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles ListBoxOperatori.DoubleClick
        Dim Lista As New LanleRix.ImageControls.ImageControlItem
        Dim OperatoreSelezionato As New FormOperatoriNuovoOperatore250
        Dim NuovoOperatore As New FormOperatoriNuovoOperatore300
        Dim CorrettoSelezionato As Boolean = True
        Dim OperatoreCorretto As Boolean

        ' SelectedItem is read late-bound from sender. When nothing is selected, reading Text
        ' throws and the handler does nothing.
        Lista = sender.SelectedItem

        Try
            Dim TestoSelezionato As String = Lista.Text
        Catch ex As Exception
            CorrettoSelezionato = False
        End Try

        If CorrettoSelezionato Then
            ' For example, a database at 2.5.0 opens the description-only dialog, while 3.0.0 or
            ' later opens the one that also edits e-mail and phone. Both dialogs are seeded with
            ' the caller's values, not with the selected row.
            If VersioneDataBase < New Version("3.0.0") Then
                OperatoreSelezionato.Text = My.Resources.Proprietà_operatore & " " & Lista.Text
                OperatoreCorretto = OperatoreSelezionato.ShowDialogConDati(DescrizioneOperatoreInterna)
            Else
                NuovoOperatore.Text = My.Resources.Proprietà_operatore & " " & Lista.Text
                OperatoreCorretto = NuovoOperatore.ShowDialogConDati(DescrizioneOperatoreInterna, EMailOperatoreInterna, TelefonoOperatoreInterno)
            End If
            ' The caller receives the login read for the item here, even when the edit dialog was
            ' cancelled.
            LoginOperatoreInterno = Lista.Tag

            ' Only a confirmed property dialog makes ShowDialogConDati return True; the form
            ' closes either way.
            If OperatoreCorretto Then
                OperatoreCreato = True
            End If

            Me.Close()

        End If

    End Sub

    Private Sub ImageListBox1_Load(ByVal sender As Object, ByVal e As EventArgs) Handles ListBoxOperatori.Load

    End Sub

    Private Sub FormOperatoriElenco_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize

        ' Keeps the list ending where the button panel starts, so the two do not overlap after a
        ' resize.
        ListBoxOperatori.Height = FlowLayoutPanelDestra.Top

    End Sub
End Class
