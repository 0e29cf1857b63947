' Shows a dialog for editing a print module's description and page width and height. The data is
' loaded from the ModuliStampa table and saved back through a stored-procedure wrapper.
' ShowDialogConDati is the entry point: it stores the connection data and identifiers in the
' fields, counts the module's rows in ModuliStampaPagine, reads the module row into the controls
' and only then opens the form modally. ButtonOK_Click reuses those fields to save and sets the
' result flag that ShowDialogConDati returns once the dialog closes. Cancel, a missing row or any
' database error leave that flag False.
Imports LanleRix.IconeHardware
Imports LanleRix.ModuliComuni
Imports LanleRix.StoredProcedures

Public Class FormProprietàModuloStampa

    ''' <summary>
    ''' Becomes True only in ButtonOK_Click after a save without procedure error; ShowDialogConDati
    ''' returns it and uses it to decide whether to write back the description.
    ''' </summary>
    Private ValoreRitorno_internal As Boolean = False
    Private NomeServer_internal As String
    Private NomeDataBase_internal As String
    Private ConnectionTimeOut_internal As Short
    Private VersioneDataBase_internal As System.Version
    Private SIDOrganizzazione_internal As Guid
    Private SIDModuloStampa_internal As Guid
    ''' <summary>
    ''' Read from the module row and passed back unchanged on save, so the dialog never alters the
    ''' module type.
    ''' </summary>
    Private TipoModulo_internal As Short
    ''' <summary>
    ''' True when ModuliStampaPagine has at least one row for this module; in that case the size
    ''' fields are shown but disabled.
    ''' </summary>
    Private SwModuloConPagine_internal As Boolean = False
    Private SwPrimaEsecuzioneStampa_internal As Boolean = True
    Private PagineGiàStampate_internal As SortedList
    Private OggettoNumeroPagina_internal As New ModuliStampa.OggettoNumeroPagina
    Private Icone_internal As New Icone
    ''' <summary>
    ''' Returns True only if the user saved successfully; DescrizioneModulo is overwritten with the
    ''' trimmed description only in that case and keeps the caller's value otherwise.
    ''' </summary>
    Public Function ShowDialogConDati(ByVal NomeServer As String, _
    ByVal NomeDataBase As String, _
    ByVal ConnectionTimeOut As Short, _
    ByVal VersioneDB As System.Version, _
    ByVal SIDOrganizzazione As Guid, _
    ByVal SIDModuloStampa As Guid, _
    ByRef DescrizioneModulo As String) As Boolean

        Dim Cn As SqlClient.SqlConnection
        Dim Cm As SqlClient.SqlCommand
        Dim Dr As SqlClient.SqlDataReader = Nothing
        Dim MySP As SP
        Dim WRitorno As Boolean
        Dim ErrDescrizione As String = ""
        Dim CmdSQL As String = ""

        NomeServer_internal = NomeServer
        NomeDataBase_internal = NomeDataBase
        ConnectionTimeOut_internal = ConnectionTimeOut
        VersioneDataBase_internal = VersioneDB
        ' Used here only to build the connection string; saving creates its own SP instance from
        ' the stored timeout.
        MySP = New SP(ConnectionTimeOut_internal)
        SIDOrganizzazione_internal = SIDOrganizzazione
        SIDModuloStampa_internal = SIDModuloStampa

        'Verifica se il modulo è senza pagine, i moduli con una sola pagina hanno le impostazioni della pagina modificabili
        Cn = New SqlClient.SqlConnection(MySP.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        Try
            'Apre la connessione dele database
            Cn.Open()
        Catch Ex As Exception
            ' WRitorno acts as an error flag: once True, every later database step is skipped and
            ' only ErrDescrizione is shown.
            WRitorno = True
            ErrDescrizione = Ex.Message
        End Try
        If WRitorno = False Then

            'Legge le impostazioni del modulo di stampa
            CmdSQL = "Select count(*) as NumeroRecord"
            CmdSQL = CmdSQL & " from ModuliStampaPagine"
            CmdSQL = CmdSQL & " where SIDModuloStampa = @SIDModuloStampa"
            Cm = New SqlClient.SqlCommand(CmdSQL, Cn)
            Cm.Parameters.AddWithValue("@SIDModuloStampa", SIDModuloStampa_internal)
            Try
                Dr = Cm.ExecuteReader()
            Catch exe As Exception
                WRitorno = True
                ErrDescrizione = exe.Message
            End Try
            If WRitorno = False Then

                With Dr
                    If .HasRows Then
                        .Read()
                        ' count(*) returns exactly one row, so for a module with, say, 3 page rows
                        ' this reads 3 and marks the module as having pages; 0 leaves the flag
                        ' False.
                        If .GetInt32(0) > 0 Then
                            SwModuloConPagine_internal = True
                        End If
                    End If
                    .Close()
                End With

                'Legge le impostazioni del modulo di stampa
                CmdSQL = "Select DescrizioneModuloStampa, TipoModulo, PaginaWidth, PaginaHeight"
                CmdSQL = CmdSQL & " from ModuliStampa"
                CmdSQL = CmdSQL & " where SIDModuloStampa = @SIDModuloStampa"
                Cm = New SqlClient.SqlCommand(CmdSQL, Cn)
                Cm.Parameters.AddWithValue("@SIDModuloStampa", SIDModuloStampa_internal)
                Try
                    Dr = Cm.ExecuteReader()
                Catch exe As Exception
                    WRitorno = True
                    ErrDescrizione = exe.Message
                End Try
                If WRitorno = False Then

                    Try
                    With Dr
                        If .HasRows Then
                            .Read()
                            Me.TextBoxDescrizioneModulo.Text = Trim(.GetString(0))
                            ' GetInt16 expects a 16-bit column value; any other type throws and
                            ' lands in the outer catch, which shows the message without opening
                            ' the dialog.
                            TipoModulo_internal = .GetInt16(1)

                            'Legge le dimensioni della pagina della stampante
                            Try
                                ' If the stored value is NULL or its converted size falls outside
                                ' the control's Minimum to Maximum range, the assignment throws
                                ' and the catch sets the control to its Maximum instead.
                                NumericUpDownLarghezzaCM.Value = ConvertiPolliciInCm(.GetInt32(2))
                            Catch exx As Exception
                                NumericUpDownLarghezzaCM.Value = NumericUpDownLarghezzaCM.Maximum
                            End Try

                            Try
                                NumericUpDownAltezzaCM.Value = ConvertiPolliciInCm(.GetInt32(3))
                            Catch exx As Exception
                                NumericUpDownAltezzaCM.Value = NumericUpDownAltezzaCM.Maximum
                            End Try

                            If SwModuloConPagine_internal = True Then
                                NumericUpDownLarghezzaCM.Enabled = False
                                NumericUpDownAltezzaCM.Enabled = False
                            End If
                            ' ShowDialog blocks until OK or cancel closes the form, so the reader
                            ' and connection stay open during editing; the save uses its own SP
                            ' rather than Cn.
                            Me.ShowDialog()
                        Else
                            ' A missing module row shows an error and never opens the form, so the
                            ' function returns False.
                            MsgBox(My.Resources.Il_modulo_specificato_non_è_stato_trovato_nel_database, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End If
                        .Close()
                    End With
                    Catch exr As Exception
                        ' Closes the reader when reading or the dialog raised an error, before the
                        ' message is shown; Cn is still closed further down.
                        Dr.Close()
                        MsgBox(exr.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End Try
                Else
                    MsgBox(ErrDescrizione, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End If
            Else
                MsgBox(ErrDescrizione, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
            ' Reached on both the success path and the query-error paths once the connection has
            ' opened.
            Cn.Close()
        Else
            MsgBox(ErrDescrizione, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

        ' The text box is read after the modal form has closed; it still holds the value the user
        ' typed.
        If ValoreRitorno_internal = True Then
            DescrizioneModulo = Trim(TextBoxDescrizioneModulo.Text)
        End If
        Return ValoreRitorno_internal
    End Function

    ''' <summary>
    ''' Runs when ShowDialog first displays the form, after ShowDialogConDati has already filled the
    ''' controls; it only sets localized captions, label colours and tab order.
    ''' </summary>
    Private Sub FormProprietàModuloStampa_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim PageSetup As New System.Drawing.Printing.PageSettings

        'Globalizza il formè
        GlobalizzaControlli()

        Me.LabelDescrizioneModulo.BackColor = System.Drawing.SystemColors.Control
        Me.LabelAltezza.BackColor = System.Drawing.SystemColors.Control
        Me.LabelLarghezza.BackColor = System.Drawing.SystemColors.Control

        'Setta i tabstop
        Dim TabIndex As Integer = 0
        ' Tab order runs description, width, height, help, OK, cancel.
        Me.TextBoxDescrizioneModulo.TabIndex = TabIndex
        TabIndex += 1
        Me.NumericUpDownLarghezzaCM.TabIndex = TabIndex
        TabIndex += 1
        Me.NumericUpDownAltezzaCM.TabIndex = TabIndex
        TabIndex += 1
        Me.ButtonHelp.TabIndex = TabIndex
        TabIndex += 1
        Me.ButtonOK.TabIndex = TabIndex
        TabIndex += 1
        Me.ButtonAnnulla.TabIndex = TabIndex
        TabIndex += 1
    End Sub

    ''' <summary>
    ''' Leaves ButtonHelp's caption as set in the designer.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        'Globalizza il form
        Me.Text = My.Resources.Proprietà_modulo_di_stampa
        Me.LabelDescrizioneModulo.Text = My.Resources.Descrizione_modulo
        Me.LabelLarghezza.Text = My.Resources.Larghezza
        Me.LabelAltezza.Text = My.Resources.Altezza
        Me.ButtonOK.Text = My.Resources.OK
        Me.ButtonAnnulla.Text = My.Resources.Annulla
    End Sub

    Private Sub ButtonOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        Dim MySP As New SP(ConnectionTimeOut_internal)
        Dim Larghezza As Integer = 0
        Dim Altezza As Integer = 0

        ' The converted value is rounded to the nearest unit, so a converted 8.9 is saved as 9
        ' and the size does not shrink on each save.
        Larghezza = CInt(Math.Round(ConvertiCmInPollici(NumericUpDownLarghezzaCM.Value)))
        Altezza = CInt(Math.Round(ConvertiCmInPollici(NumericUpDownAltezzaCM.Value)))
        ' Saves using the fields filled by ShowDialogConDati, so this handler relies on that
        ' method having run first; the sizes sent are the rounded integers computed above.
        MySP.SPModuloStampaCreaOModifica(NomeServer_internal, NomeDataBase_internal, _
                                        False, _
                                        SIDOrganizzazione_internal, _
                                        SIDModuloStampa_internal, _
                                        Trim(TextBoxDescrizioneModulo.Text), _
                                        TipoModulo_internal, _
                                        Larghezza, _
                                        Altezza)
        ' On failure the form stays open with the values intact, so the user can correct them and
        ' press OK again.
        If MySP.ErroreProcedura = False Then
            ValoreRitorno_internal = True
            Me.Close()
        Else
            MsgBox(MySP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If
    End Sub

    Private Sub ButtonAnnulla_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click
        ' Cancel leaves the flag False, so the caller keeps its original description.
        ValoreRitorno_internal = False
        Me.Close()
    End Sub

    Private Sub ButtonHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click
        Dim Helpfile As StoredProcedures.Help35

        Helpfile = New Help35
        Dim ModuliComuni As New ModuliComuni.ModuliComuni(30)
        ' Opens the help file at the print-module tools topic, with this form as owner.
        ModuliComuni.ShowHelp(Me, Helpfile.HelpFile, HelpNavigator.Topic, Helpfile.TPStrumentiModuliDiStampa)
    End Sub

End Class
