' Fills the organization image combo of this user control from the Organizzazioni table and
' matches the entry to the stored organization limit. CaricaOrganizzazioni opens a SQL connection,
' reads each organization into a combo item whose Tag holds its Guid, and selects the item equal
' to SIDOrganizzazioneLimite. If the connection or query fails, a single disabled access-denied
' item is shown instead. Afterwards the limit checkbox, in-charge checkbox and station limit are
' set to match whether a limit exists and was found.
Imports System.Data.SqlClient
Imports LanleRix.ImageControls
Imports LanleRix.IconeHardware


Partial Public Class ProprietàConnettoreBrariDex
    Inherits System.Windows.Forms.UserControl


    ''' <summary>
    ''' Returns True when the combo was already filled, when the limit equals GUID_NULLO, or when a
    ''' row matched the limit. Returns False only when a non-null limit had no matching row, after
    ''' clearing that limit.
    ''' </summary>
    Public Function CaricaOrganizzazioni() As Boolean
        Dim Errore As Boolean
        Dim ErroreLettura As Boolean
        Dim SQLString As String
        Dim DelOrganizzazione As Guid
        Dim DescrizioneOrganizzazione As String
        Dim ImageControlItem As ImageControlItem
        Dim ImmagineOrganizzazione As Image
        Dim LeggiIcone As New Icone
        Dim MyConnection As SqlConnection
        Dim MyCommand As SqlCommand
        Dim MyReader As SqlDataReader = Nothing
        Dim IndiceItem As Integer

        Dim SP As New LanleRix.StoredProcedures.SP(ConnectionTimeOut)
        Dim Selezionata As Boolean = False


        ' Loading happens only while the combo is empty, so later calls skip the database and keep
        ' the current items and selection.
        If Me.ImageComboOrganizzazioni.Items.Count = 0 Then

            Me.ImageComboOrganizzazioni.Enabled = True

            ' The connection string is built from NomeServerSQL and NomeDataBase through
            ' StringaConnessione.
            MyConnection = New SqlConnection(SP.StringaConnessione(NomeServerSQL, NomeDataBase))

            Try

                MyConnection.Open()

            Catch ex As Exception


                ' An open failure only sets the flag, and the branch at the end of the method
                ' shows the access-denied item.
                Errore = True

                Dim MessaggioErrore As String = ex.Message


            End Try

            If Errore = False Then

                ' Rows are sorted by description, so IndiceItem follows the order in which items
                ' are added and matches their combo positions.
                SQLString = "Select SIDOrganizzazione, DescrizioneOrganizzazione"

                SQLString &= " from Organizzazioni"

                SQLString &= " order by DescrizioneOrganizzazione"


                MyCommand = New SqlCommand(SQLString, MyConnection)

                Try

                    MyReader = MyCommand.ExecuteReader

                Catch MySqlException As Exception

                    ErroreLettura = True

                    Dim SqlError As String = MySqlException.Message

                End Try


                If ErroreLettura = False Then

                    With MyReader

                        If .HasRows = True Then

                            ' IndiceItem counts the items added so far, so it gives the combo
                            ' position of the current row.
                            IndiceItem = 0
                            Do While .Read = True

                                DelOrganizzazione = .GetGuid(0)
                                DescrizioneOrganizzazione = Trim(.GetString(1))

                                ImageControlItem = New ImageControlItem
                                ' Every organization gets the same icon. Only the text and the
                                ' Guid in Tag tell them apart.
                                ImmagineOrganizzazione = LeggiIcone.ImageListDinamica.Images(LeggiIcone.IMMAGINE_ORGANIZZAZIONE)

                                ImageControlItem.Image = ImmagineOrganizzazione
                                ImageControlItem.Text = DescrizioneOrganizzazione
                                ImageControlItem.Tag = DelOrganizzazione


                                Me.ImageComboOrganizzazioni.AddItem(ImageControlItem)


                                ' Guids are compared as strings. For example, if the limit matches
                                ' the third row read, IndiceItem is 2 and that item is selected.
                                If DelOrganizzazione.ToString = SIDOrganizzazioneLimite.ToString Then

                                    Selezionata = True
                                    Me.ImageComboOrganizzazioni.SelectedIndex = IndiceItem

                                End If

                                IndiceItem = IndiceItem + 1
                            Loop

                        End If

                        ' The reader is closed before the connection closes below, whether or not
                        ' any rows came back.
                        .Close()

                    End With

                Else

                    ImageControlItem = New ImageControlItem
                    ' On a query failure, a single access-denied item is shown. Its Tag is
                    ' GUID_NULLO, and the combo is locked with all limit options cleared.
                    ImmagineOrganizzazione = LeggiIcone.ImageListDinamica.Images(LeggiIcone.ImageListDinamica.Images.IndexOfKey(LeggiIcone.IMMAGINE_ORGANIZZAZIONE_VIETATA))

                    ImageControlItem.Image = ImmagineOrganizzazione
                    ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
                    ImageControlItem.Tag = GUID_NULLO


                    Me.ImageComboOrganizzazioni.AddItem(ImageControlItem)
                    Me.ImageComboOrganizzazioni.SelectedIndex = 0

                    Me.ImageComboOrganizzazioni.Enabled = False

                    Me.CheckBoxLimitaContestoOrganizzazione.Checked = False
                    Me.CheckBoxInserisciInCarico.Checked = False
                    Me.UpDownLimitePostazioneCarico.Value = 0

                End If

                MyConnection.Close()

            Else

                ' Same access-denied setup as for a query failure, used here when the connection
                ' could not be opened.
                ImageControlItem = New ImageControlItem
                ImmagineOrganizzazione = LeggiIcone.ImageListDinamica.Images(LeggiIcone.ImageListDinamica.Images.IndexOfKey(LeggiIcone.IMMAGINE_ORGANIZZAZIONE_VIETATA))

                ImageControlItem.Image = ImmagineOrganizzazione
                ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
                ImageControlItem.Tag = GUID_NULLO


                Me.ImageComboOrganizzazioni.AddItem(ImageControlItem)
                Me.ImageComboOrganizzazioni.SelectedIndex = 0

                Me.ImageComboOrganizzazioni.Enabled = False

                Me.CheckBoxLimitaContestoOrganizzazione.Checked = False
                Me.CheckBoxInserisciInCarico.Checked = False
                Me.UpDownLimitePostazioneCarico.Value = 0

            End If

            ' A null limit counts as a valid state. It returns True but clears the selection and
            ' turns off all organization-limit options.
            If Me.SIDOrganizzazioneLimite.ToString = GUID_NULLO.ToString Then

                Selezionata = True

                Me.ImageComboOrganizzazioni.Enabled = False
                Me.CheckBoxLimitaContestoOrganizzazione.Checked = False

                Me.ImageComboOrganizzazioni.SelectedIndex = -1

                Me.SwCreaMacchineNuoveInCarico = False

                Me.CheckBoxLimitaContestoOrganizzazione.Checked = False
                Me.CheckBoxInserisciInCarico.Checked = False
                Me.UpDownLimitePostazioneCarico.Value = 0

            Else

                ' A match found in the loop turns the limit checkbox on and leaves the combo
                ' editable.
                If Selezionata = True Then

                    Me.ImageComboOrganizzazioni.Enabled = True
                    Me.CheckBoxLimitaContestoOrganizzazione.Checked = True

                Else

                    ' No row matched the limit, which includes the failure paths. The limit is
                    ' reset to GUID_NULLO and the result stays False.
                    Me.ImageComboOrganizzazioni.Enabled = False
                    Me.CheckBoxLimitaContestoOrganizzazione.Checked = False

                    Me.ImageComboOrganizzazioni.SelectedIndex = -1

                    Me.SwCreaMacchineNuoveInCarico = False
                    Me.SIDOrganizzazioneLimite = GUID_NULLO

                    Me.CheckBoxLimitaContestoOrganizzazione.Checked = False
                    Me.CheckBoxInserisciInCarico.Checked = False
                    Me.UpDownLimitePostazioneCarico.Value = 0

                End If


            End If

        Else

            ' An already-filled combo is treated as a resolved selection.
            Selezionata = True

        End If


        Return Selezionata

    End Function


End Class
