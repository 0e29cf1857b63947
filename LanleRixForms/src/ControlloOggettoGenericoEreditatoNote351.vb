' Shows the notes panel's audit labels: the date and operator of the last change and of creation,
' or the current time and Windows user when no creation date is given. CaricaDati resets the
' control, then holds the inherited loading flag up while it fills the labels, so that note edits
' are not reported as changes during that time. On Load the captions are read from resources and
' the caption labels get transparent backgrounds.
Imports LanleRix.StoredProcedures

Public Class ControlloOggettoGenericoEreditatoNote351

    Public Sub CaricaDati(ByVal SIDOrganizzazione As Guid, ByVal TipoOggetto As TipoOggettoChiamata, ByVal SIDOggetto As Guid, ByVal DataModifica As DateTime, ByVal LoginOperatoreModifica As String, ByVal DataCreazione As DateTime, ByVal LoginOperatoreCreazione As String)

        'Resetta il controllo e le sue variabili
        InizializzaControllo()
        'Durante il caricamento disabilita la generazione degli eventi 
        SwControlloInCaricamento_inherited = True
        ' Data is marked as loaded and rendered at once, since the labels are filled right here.
        SwDatiCaricati_inherited = True
        SwControlloRenderizzato_inherited = True


        If DataCreazione <> DATA_DUMMY Then

            LabelDataUltimaModifica.Text = Format(DataModifica, FormatoDataOraLunga_inherited)
            LabelOperatoreUltimaModifica.Text = LoginOperatoreModifica

            LabelDataCreazione.Text = Format(DataCreazione, FormatoDataOraLunga_inherited)
            LabelOperatoreCreazione.Text = LoginOperatoreCreazione
        Else

            LabelDataUltimaModifica.Text = Format(Now, FormatoDataOraLunga_inherited)
            LabelOperatoreUltimaModifica.Text = Environment.UserDomainName & "\" & Environment.UserName

            LabelDataCreazione.Text = Format(Now, FormatoDataOraLunga_inherited)
            LabelOperatoreCreazione.Text = Environment.UserDomainName & "\" & Environment.UserName
        End If

        ' From here on, edits to the notes raise the base-class modified event.
        SwControlloInCaricamento_inherited = False

    End Sub

    Private Sub TextBoxNote_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Changes made while loading are not reported.
        If SwControlloInCaricamento_inherited = False Then
            EseguiEventoClasseBase_ValoriModificati()
        End If
    End Sub

    Private Sub ControlloEreditatoGenericoNote_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        GlobalizzaControlli()

        ' Transparent, so the parent's background shows behind the captions.
        LabelNote.BackColor = Color.Transparent
        LabelUltimaModifica.BackColor = Color.Transparent
        LabelCreazione.BackColor = Color.Transparent
    End Sub

    Private Sub GlobalizzaControlli()

        LabelNote.Text = My.Resources.Note
        LabelUltimaModifica.Text = My.Resources.Data_ultima_modifica
        LabelCreazione.Text = My.Resources.Data_creazione

    End Sub
End Class
