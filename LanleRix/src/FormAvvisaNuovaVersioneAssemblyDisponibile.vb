Imports System.Windows.Forms

''' <summary>
''' Modal notice for a newer database assembly. The caller gets back only whether "don't remind me
''' again" was ticked when OK was pressed.
''' </summary>
Public Class FormAvvisaNuovaVersioneAssemblyDisponibile
    Dim NuovaVersioneDisponibile As Version
    Dim ValoreRitorno As Boolean

#Region "Funzioni usate per aprire il form"
    ''' <summary>
    ''' The version must be stored before ShowDialog, because Load calls GlobalizzaControlli, which
    ''' reads it. Passing Nothing raises a NullReferenceException there. Returns False unless OK is
    ''' pressed with the checkbox ticked.
    ''' </summary>
    Public Function ShowDialogConDati(ByVal VersioneNuova As Version) As Boolean
        NuovaVersioneDisponibile = VersioneNuova
        ShowDialog()
        Return ValoreRitorno
    End Function
#End Region

    Private Sub FormAvvisaNuovaVersioneAssemblyDisponibile_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Variabii
        Dim TabIndex As Integer

        'Inizializzazioni
        TabIndex = 0

        'Globalizzazioni, traduzioni, localizzazioni
        GlobalizzaControlli()

        'Imposto il tab-index
        CheckBoxNonMeLoRicordarePiù.TabIndex = TabIndex : TabIndex += 1
        ButtonOK.TabIndex = TabIndex

        'Assegno i valori iniziali ai controlli 
        CheckBoxNonMeLoRicordarePiù.Checked = False
    End Sub

    ''' <summary>
    ''' Public, but it depends on NuovaVersioneDisponibile being set. Only Major, Minor, Build and
    ''' MinorRevision reach the text.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        'Form
        Dim StringaVersione As String = ""

        Me.Text = My.Resources.Attenzione

        'Label
        LabelTitolo.Text = My.Resources.Una_nuova_versione_di_assembly_è_disponibile

        'Composizione della stringa della versione
        Select Case NuovaVersioneDisponibile.Build
            ' Version.Build is -1 when the version has only two parts, so new Version(1, 1) is
            ' shown as "1.1".
            Case Is < 0

                'Si tratta di una versione con solo Major e Minor (Build non definita) che ha un formato del genere
                '1.1
                '* è rappresentata nello strumento visuale dal Major numerico (seguito da un punto) e dal Minor
                '* System.Version non ammette Build Number negative diverse da -1 (Build non definita)

                'Creo la stringa
                StringaVersione = NuovaVersioneDisponibile.Major & "." & NuovaVersioneDisponibile.Minor
            Case 0
                'Probabilmente si tratta di una "build" che ha un formato del genere
                '1.1 (build 9)
                '* le build sono rappresentate nello strumento visuale dal Major numerico (seguito da un punto)
                '   e da "(build" senza virgolette seguito da uno spazio e il numero della build seguito da una parentesi chiusa
                '* le build sono delle Build Number = 0 e sono rappresentate da un MinorRev diverso da 0 cioè
                '  cioè come nel campo System.Version.ToString
                '   se MinorRev = 0 si visualizza "(build 1)"
                If NuovaVersioneDisponibile.MinorRevision = 0 Then
                    StringaVersione = NuovaVersioneDisponibile.Major & "." & NuovaVersioneDisponibile.Minor & " (build 1)"
                Else
                    StringaVersione = NuovaVersioneDisponibile.Major & "." & NuovaVersioneDisponibile.Minor & " (build " & NuovaVersioneDisponibile.MinorRevision & ")"
                End If
            Case Is > 0
                'Probabilmente si tratta di una "service pack" che ha un formato del genere
                '1.1 service pack 9 (build 3)
                '* le service pack sono rappresentate nello strumento visuale dal Major numerico (seguito da un punto)
                '   e da "service pack" senza virgolette seguito da uno spazio e il numero della service pack
                '   e dopo uno spazio da "(build" senza virgolette seguito da uno spazio
                '   e il numero della build seguito da una parentesi chiusa
                '* le service pack sono delle Build Number > 0
                '   se MinorRevision = 0 si visualizza:
                '      "versione + service pack + (build 1)"
                '   se MinorRevision > 0 si visualizza:
                '      "versione + service pack + build"
                If NuovaVersioneDisponibile.MinorRevision = 0 Then
                    StringaVersione = NuovaVersioneDisponibile.Major & "." & NuovaVersioneDisponibile.Minor & " service pack " & NuovaVersioneDisponibile.Build & " (build 1)"
                Else
                    StringaVersione = NuovaVersioneDisponibile.Major & "." & NuovaVersioneDisponibile.Minor & " service pack " & NuovaVersioneDisponibile.Build & " (build " & NuovaVersioneDisponibile.MinorRevision & ")"
                End If
        End Select


        LabelAvviso1.Text = My.Resources.Questa_versione_di_LanleRix_Console_è_dotata_di_un_nuovo_assembly_per_il_database_di_LanleRix
        LabelAvviso2.Text = My.Resources.La_versione_del_nuovo_assembly_è
        LabelStringaVersione.Text = StringaVersione
        LabelAvviso3.Text = My.Resources.Da_questo_momento_LanleRix_Console_utilizzerà_questa_versione_per_creare_nuovi_database_di_LanleRix_o_per_aggiornare_database_esistenti

        'CheckBoxNonMeLoRicordarePiù
        CheckBoxNonMeLoRicordarePiù.Text = My.Resources.Non_ricordarmelo_ancora

        'ButtonOK
        ButtonOK.Text = My.Resources.OK
    End Sub

    ''' <summary>
    ''' ButtonOK is the AcceptButton and the form has no control box, so Enter or this click is the
    ''' usual way to close. That makes this the only place where ValoreRitorno is set.
    ''' </summary>
    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        'Memorizzo la scelta dell'utente in una variabile di supporto
        ValoreRitorno = CheckBoxNonMeLoRicordarePiù.Checked

        'Chiudo il form
        Me.Close()
    End Sub

End Class
