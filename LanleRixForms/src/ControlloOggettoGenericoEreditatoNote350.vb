Imports LanleRix.ModuliComuni
Imports LanleRix.ModuliComuni.ModuloFunzioni


''' <summary>
''' controllo ereditato da <see cref="_ControlloOggettoGenerico350" /> che implementa la presentazione, l'inserimento e la modifica delle note e
''' la registrazione delle date e degli operatori che creano e modificano gli oggetti 
''' </summary>
Public Class ControlloOggettoGenericoEreditatoNote350
    Inherits _ControlloOggettoGenerico350

    ''' <summary>
    ''' procedura esposta pubblicamente per caricare i dati sul controllo
    ''' </summary>
    ''' <param name="Note">il testo delle note da inserire nella casella di controllo</param>
    ''' <param name="DataModifica">la data dell'ultima modifica da presentare</param>
    ''' <param name="LoginOperatoreModifica">l'operatore che ha effettuato l'ultima modifica</param>
    ''' <param name="DataCreazione">la data di creazione dell'oggetto da presentare</param>
    ''' <param name="LoginOperatoreCreazione">l'operatore che ha creato l'oggetto</param>
    ''' <remarks>per caricare i valori delle date e degli operatori occorre che il parametro <paramref name="DataCreazione" /> sia
    ''' diverso dalla data dummy adottatta</remarks>
    Public Sub CaricaDati(ByVal Note As String,
     ByVal DataModifica As Date, ByVal LoginOperatoreModifica As String, ByVal DataCreazione As Date, ByVal LoginOperatoreCreazione As String)
        InizializzaControllo()
        ' The loading flag must be set before the text box is filled, so that its TextChanged
        ' handler does not report the loaded notes as a user edit; it is cleared only at the end.
        Me.SwControlloInCaricamento = True
        Me.SwDatiCaricati = True
        Me.SwControlloRenderizzato = True
        Me.TextBoxNote.Text = Note
        ' DATA_DUMMY as the creation date marks a new record: DataModifica and both logins are
        ' then ignored, and the current time and Windows user fill all four labels.
        If DataCreazione <> DATA_DUMMY Then
            LabelDataUltimaModifica.Text = Format(DataModifica, Me.FormatoDataOraLunga)
            LabelOperatoreUltimaModifica.Text = LoginOperatoreModifica
            LabelDataCreazione.Text = Format(DataCreazione, Me.FormatoDataOraLunga)
            LabelOperatoreCreazione.Text = LoginOperatoreCreazione
        Else
            LabelDataUltimaModifica.Text = Format(Now, Me.FormatoDataOraLunga)
            LabelOperatoreUltimaModifica.Text = System.Environment.UserDomainName & "\" & System.Environment.UserName
            LabelDataCreazione.Text = Format(Now, Me.FormatoDataOraLunga)
            LabelOperatoreCreazione.Text = System.Environment.UserDomainName & "\" & System.Environment.UserName
        End If
        Me.SwControlloInCaricamento = False
    End Sub

    ''' <summary>
    ''' gestisce la segnalazione delle modifiche da parte del controllo padre
    ''' </summary>
    ''' <param name="sender">oggetto che ha generato la segnalazione</param>
    ''' <param name="e">argomenti ricevuti dal generatore dell'evento</param>
    Private Sub TextBoxNote_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxNote.TextChanged
        ' Only edits made outside CaricaDati reach the base class as changed values.
        If Not SwControlloInCaricamento Then
            EseguiEventoClasseBase_ValoriModificati()
        End If
    End Sub

    Public Overrides Sub SetFocusIniziale()
        MyBase.SetFocusIniziale()
        TextBoxNote.Focus()
    End Sub

    ''' <summary>
    ''' proprietà pubblica esposta per leggere il testo delle note
    ''' </summary>
    ''' <returns>ritorna il testo delle note</returns>
    Public ReadOnly Property Note As String
        Get
            ' Returns the live box text, so unsaved edits are included.
            Return TextBoxNote.Text
        End Get
    End Property

    Private Sub ControlloEreditatoGenericoNote_Load(sender As Object, e As EventArgs) Handles Me.Load
        GlobalizzaControlli()

        LabelNote.BackColor = Color.Transparent
        LabelUltimaModifica.BackColor = Color.Transparent
        LabelCreazione.BackColor = Color.Transparent


        ' sistema i tabIndex();
        Dim T As Integer = 0
        ' Puts the notes box first in the tab order of its layout panel.
        TextBoxNote.TabIndex = T

    End Sub

    Private Sub GlobalizzaControlli()
        LabelNote.Text = My.Resources.Note
        LabelUltimaModifica.Text = My.Resources.Data_ultima_modifica
        LabelCreazione.Text = My.Resources.Data_creazione
    End Sub

End Class
