' Loads the suspension details and the closure details of one call, identified by
' SIDOrganizzazione, AnnoRiferimento and NumeroChiamata, into the labels, text boxes and image
' combos of this control. Both routines take the same path: open a connection, run a SELECT on the
' history table, fall back through three views whenever that query throws, copy the first row into
' class fields, then redraw the labels from those fields and rebuild the type combo from the
' organization's list. The fields written here decide which combo item is selected. If the type
' list cannot be read, the combo is left with a single access-denied item and the matching action
' button is disabled.
Option Explicit On
Option Strict On

Imports LanleRix.ModuliStampa.PrintModule
Imports LanleRix.ModuliStampa.PrintModule_v02

Imports System.Data.SqlTypes

Imports LANLERIX.Registry
Imports LANLERIX.ImageControls
Imports LANLERIX.IconeHardware
Imports LANLERIX.StoredProcedures

Imports System.Data
Imports System.Data.SqlClient
Imports System.ServiceProcess

Imports System.Drawing.Printing


Partial Public Class ModificaChiamata302
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Fills DataSospensione, LoginOperatoreSospensione, SIDSospensione and NoteSospensione from
    ''' the database, shows them, and rebuilds ImageComboTipiSospensione with the current suspension
    ''' type selected. The button is enabled first and is disabled again only when the list of
    ''' suspension types cannot be read.
    ''' </summary>
    Public Sub CaricaDatiSospensioneChiamata()

        Dim Cn As SqlConnection

        Dim Cm As SqlCommand
        Dim Dr As SqlDataReader

        Dim Sql01 As String = ""
        Dim Sql02 As String = ""
        Dim Sql03 As String = ""
        Dim Sql04 As String = ""
        Dim Sql05 As String = ""

        ' Set just before the closed-calls view is tried inside the fallback chain, so an empty
        ' result from that view does not trigger a second query on the same view.
        Dim TrovataLaChiamataNonAssegnataEAssegnataAMe As Boolean = False
        ' Set when the reader came from StoricoChiamate or one of the first two views but held no
        ' rows; the closed-calls view is then queried as a second chance.
        Dim TrovataLaChiamataAssegnataAMe As Boolean = False

        '#Region "Pulisco l'interfaccia e, sopratutto, abilito il ButtonSospendiChiamata"

        ButtonSospendiChiamata.Enabled = True

        '#End Region

        '#Region "Mi collego al db"

        Cn = New SqlConnection(LogiXSP_internal.StringaConnessione(Me.NomeServer_internal, Me.NomeDataBase_internal))

        '#End Region

        '#Region "Cerco prima nella tabella delle chiamate sospese ed in questa all'interno della chiamata chiusa - soluzione subottimale, studiare in seguito cosa si puo' fare"

        Dim KO_Open As Boolean = False
        ' A failed open is swallowed: nothing below runs, the labels and the combo keep their
        ' previous contents and the button stays enabled.
        Try
            Cn.Open()
        Catch ex As Exception
            KO_Open = True
            Dim Dummy As String = ex.Message
        End Try

        If KO_Open = False Then
            Try

            ' All four queries return the same four columns in the same order (date, operator
            ' login, type SID, notes), so one reading block serves whichever query succeeds. The
            ' login is resolved on the server from the stored operator SID.
            Sql02 = "Select DataSospensione,"
            Sql02 += " suser_sname(SIDOperatoreSospensione) as LoginOperatoreSospensione,"
            Sql02 += " SIDSospensione, NoteSospensione"
            Sql02 += " from StoricoChiamate"
            Sql02 += " where SIDOrganizzazione = '" & Me.SIDOrganizzazione.ToString & "'"
            Sql02 += "   and AnnoRiferimento = " & Me.AnnoRiferimento
            Sql02 += "   and NumeroChiamata = " & Me.NumeroChiamata

            Sql03 = "Select DataSospensione,"
            Sql03 += " suser_sname(SIDOperatoreSospensione) as LoginOperatoreSospensione,"
            Sql03 += " SIDSospensione, NoteSospensione"
            Sql03 += " from VWStoricoChiamateNonAssegnateEAssegnateAMe"
            Sql03 += " where SIDOrganizzazione = '" & Me.SIDOrganizzazione.ToString & "'"
            Sql03 += "   and AnnoRiferimento = " & Me.AnnoRiferimento
            Sql03 += "   and NumeroChiamata = " & Me.NumeroChiamata

            Sql04 = "Select DataSospensione,"
            Sql04 += " suser_sname(SIDOperatoreSospensione) as LoginOperatoreSospensione,"
            Sql04 += " SIDSospensione, NoteSospensione"
            Sql04 += " from VWStoricoChiamateAssegnateAMe"
            Sql04 += " where SIDOrganizzazione = '" & Me.SIDOrganizzazione.ToString & "'"
            Sql04 += "   and AnnoRiferimento = " & Me.AnnoRiferimento
            Sql04 += "   and NumeroChiamata = " & Me.NumeroChiamata

            Sql05 = "Select DataSospensione,"
            Sql05 += " suser_sname(SIDOperatoreSospensione) as LoginOperatoreSospensione,"
            Sql05 += " SIDSospensione, NoteSospensione"
            Sql05 += " from VWStoricoChiamateChiuse"
            Sql05 += " where SIDOrganizzazione = '" & Me.SIDOrganizzazione.ToString & "'"
            Sql05 += "   and AnnoRiferimento = " & Me.AnnoRiferimento
            Sql05 += "   and NumeroChiamata = " & Me.NumeroChiamata

            '#Region "Ora provo a recuperare tutti i dati della sospensione da StoricoChiamate"

            Dim KO_Read As Boolean = False
            ' First attempt on StoricoChiamate. The views below are tried only when ExecuteReader
            ' throws, for example when the table cannot be read; a query that runs but returns no
            ' rows does not move on to the next view here.
            Cm = New SqlCommand(Sql02, Cn)
            Try
                Dr = Cm.ExecuteReader()
            Catch ex As Exception
                KO_Read = True
                Dim Dummy As String = ex.Message
            End Try

            If KO_Read = True Then

                KO_Read = False
                Cm = New SqlCommand(Sql03, Cn)
                Try
                    Dr = Cm.ExecuteReader()
                Catch ex As Exception
                    KO_Read = True
                    Dim Dummy As String = ex.Message
                End Try

                If KO_Read = True Then

                    KO_Read = False
                    Cm = New SqlCommand(Sql04, Cn)
                    Try
                        Dr = Cm.ExecuteReader()
                    Catch ex As Exception
                        KO_Read = True
                        Dim Dummy As String = ex.Message
                    End Try

                    If KO_Read = True Then
                        KO_Read = False
                        ' The closed-calls view is the last fallback, so the flag records that the
                        ' reader now comes from it and must not be queried again further down.
                        TrovataLaChiamataNonAssegnataEAssegnataAMe = True
                        Cm = New SqlCommand(Sql05, Cn)
                        Try
                            Dr = Cm.ExecuteReader()
                        Catch ex As Exception
                            KO_Read = True
                            Dim Dummy As String = ex.Message
                        End Try
                    End If

                End If

            End If

            ' Reached with a live reader from whichever query first ran without an exception. If
            ' all four threw, the suspension fields keep the values they had on entry.
            If KO_Read = False Then

                With Dr

                    If .HasRows = True Then

                        ' Only the first row is used; the filter on organization, year and call
                        ' number is expected to identify a single call.
                        .Read()

                        '#Region "Data Sospensione"

                        Try
                            ' GetDateTime throws on a NULL column, so a call that was never
                            ' suspended ends up with DATA_DUMMY, which the rest of the method
                            ' treats as "no suspension".
                            Me.DataSospensione = .GetDateTime(0)
                        Catch ex As Exception
                            Me.DataSospensione = DATA_DUMMY
                        End Try

                        If Me.DataSospensione <> DATA_DUMMY Then
                            '#Region "Se la chiamata NON era stata sospesa, allora la Login Operatore Chiusura sara' quella riferita all'Operatore corrente"
                            Try
                                ' A NULL or unreadable login is shown as "---\---" rather than
                                ' left blank, so a suspended call always displays something in the
                                ' operator label.
                                Me.LoginOperatoreSospensione = Trim(.GetString(1))
                            Catch ex As Exception
                                Me.LoginOperatoreSospensione = "---\---"
                            End Try
                            Me.SIDSospensione = .GetGuid(2)
                            '#End Region
                            '#Region "Note Sospensione"
                            Me.NoteSospensione = If(.IsDBNull(3), "", Trim(.GetString(3)))
                            '#End Region

                        Else
                            '#Region "Se la chiamata non e' stata ancora chiusa la vado a ripescare nella apposita tabella: VWChiamateNonAssegnateEAssegnateAMe"
                            Me.LoginOperatoreSospensione = ""
                            ' A row exists but has no suspension date: every suspension field is
                            ' reset so that values left from an earlier call are not displayed.
                            Me.DataSospensione = DATA_DUMMY
                            Me.SIDSospensione = GUID_NULLO
                            Me.NoteSospensione = ""
                            '#End Region
                        End If

                        '#End Region

                    Else

                        ' No row came back. Unless the reader already came from the closed-calls
                        ' view, mark that view for a second query; this is how a closed call is
                        ' found when the history table or the open-call views return nothing for
                        ' it.
                        If TrovataLaChiamataNonAssegnataEAssegnataAMe = False Then
                            TrovataLaChiamataAssegnataAMe = True
                        End If

                    End If

                    ' The reader must be closed before another command runs on the same
                    ' connection.
                    .Close()

                End With

                ' Second chance on VWStoricoChiamateChiuse, reached only when an earlier query ran
                ' but returned no rows.
                If TrovataLaChiamataAssegnataAMe = True Then

                    KO_Read = False
                    Cm = New SqlCommand(Sql05, Cn)
                    Try
                        Dr = Cm.ExecuteReader()
                    Catch ex As Exception
                        KO_Read = True
                        Dim Dummy As String = ex.Message
                    End Try

                    If KO_Read = False Then

                        With Dr

                            If .HasRows = True Then

                                .Read()

                                '#Region "Data Sospensione"

                                Try
                                    ' Same rules as the first read: a NULL date becomes DATA_DUMMY
                                    ' and leaves the other fields cleared.
                                    Me.DataSospensione = .GetDateTime(0)
                                Catch ex As Exception
                                    Me.DataSospensione = DATA_DUMMY
                                End Try

                                If Me.DataSospensione <> DATA_DUMMY Then
                                    '#Region "Se la chiamata NON era stata sospesa, allora la Login Operatore Sospensione sara' quella riferita all'operatore corrente"
                                    Try
                                        Me.LoginOperatoreSospensione = Trim(.GetString(1))
                                    Catch ex As Exception
                                        Me.LoginOperatoreSospensione = "---\---"
                                    End Try
                                    Me.SIDSospensione = .GetGuid(2)
                                    '#End Region
                                    '#Region "Note Sospensione"
                                    Me.NoteSospensione = If(.IsDBNull(3), "", Trim(.GetString(3)))
                                    '#End Region

                                Else
                                    '#Region "Se la chiamata non e' stata ancora sospesa la vado a ripescare nella apposita tabella: VWChiamateAssegnateAMe"
                                    Me.LoginOperatoreSospensione = ""
                                    Me.DataSospensione = DATA_DUMMY
                                    Me.SIDSospensione = GUID_NULLO
                                    Me.NoteSospensione = ""
                                    '#End Region
                                End If

                                '#End Region

                            End If

                            ' If this view also returns no row, the suspension fields are left as
                            ' they were on entry.
                            .Close()

                        End With

                    End If

                End If

            End If

            '#End Region

            '#Region "Carico la DataSospensione nel label, la Login dell'operatore nell'apposito label e le Note di Sospensione nell'apposita textbox"

            If Me.DataSospensione <> DATA_DUMMY Then
                ' Shown only when a real suspension date was loaded; the date uses the control's
                ' long date-time format.
                Me.LabelOperatoreSospensione2.Text = Me.LoginOperatoreSospensione
                Me.LabelDataSospensione2.Text = Format(Me.DataSospensione, Me.FormatoDataOraLunga_internal)
                Me.TextBoxNoteSospensione.Text = Me.NoteSospensione
            Else
                ' With no suspension all three controls are blanked, so values from a call shown
                ' earlier do not remain.
                Me.LabelOperatoreSospensione2.Text = ""
                Me.LabelDataSospensione2.Text = ""
                Me.TextBoxNoteSospensione.Text = ""
            End If

            '#End Region

            '#Region "Carico il TipoSospensione"

            Dim KOTipoSospensione As Boolean = False

            ' Tracks the position each item will occupy in the combo, so a matching SID can be
            ' selected by index while the list is still being filled.
            Dim selectIndex1 As Integer = 0

            ' The combo is rebuilt from scratch on every call, so calling this method again does
            ' not duplicate items.
            Me.ImageComboTipiSospensione.Clear()

            Dim image1 As New LANLERIX.ImageControls.ImageControlItem
            image1.Image = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_SOSPENSIONE)
            image1.Text = My.Resources.Sospensione_amministrativa
            ' The system suspension type is always inserted by hand at position 0, tagged with
            ' GUID_SISTEMA, and is not read from TipiSospensione.
            image1.Tag = GUID_SISTEMA
            Me.ImageComboTipiSospensione.AddItem(image1)

            ' A call suspended with the system type selects this first item; any other SID is
            ' matched in the loop below.
            If Me.SIDSospensione = GUID_SISTEMA Then
                Me.ImageComboTipiSospensione.SelectedIndex = selectIndex1
            End If

            ' KOTipoSospensione is set to False above and never changed, so this block always
            ' runs.
            If KOTipoSospensione = False Then
                ' Organization types start at index 1, after the system item.
                selectIndex1 += 1

                Dim SIDWork As Guid

                Sql01 = "Select SIDSospensione, DescrizioneSospensione"
                Sql01 += " from TipiSospensione"
                Sql01 += " where SIDOrganizzazione = '" & Me.SIDOrganizzazione.ToString & "'"
                ' Excluding GUID_SISTEMA keeps the system type from appearing twice, once from the
                ' manual item and once from the table.
                Sql01 += "   and SIDSospensione <> '" & GUID_SISTEMA.ToString & "'"
                Sql01 += " order by DescrizioneSospensione"

                KO_Read = False
                Cm = New SqlCommand(Sql01, Cn)
                Try
                    Dr = Cm.ExecuteReader()
                Catch ex As Exception
                    KO_Read = True
                    Dim Dummy As String = ex.Message
                End Try

                If KO_Read = False Then

                    With Dr

                        If .HasRows = True Then

                            While .Read()

                                ' Each item is tagged with its SID so that the selected type can
                                ' be read back from the combo.
                                SIDWork = .GetGuid(0)

                                Me.DescrizioneSospensione = Trim(.GetString(1))
                                image1 = New LANLERIX.ImageControls.ImageControlItem
                                image1.Image = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_SOSPENSIONE)
                                image1.Text = Me.DescrizioneSospensione
                                image1.Tag = SIDWork
                                Me.ImageComboTipiSospensione.AddItem(image1)

                                ' Worked example: system item at 0, rows "Attesa" and "Ricambi"
                                ' added at 1 and 2; if SIDSospensione equals the SID of "Ricambi",
                                ' SelectedIndex becomes 2. With no match only the system check
                                ' above can select an item.
                                If SIDWork = Me.SIDSospensione Then
                                    Me.ImageComboTipiSospensione.SelectedIndex = selectIndex1
                                End If

                                selectIndex1 += 1

                            End While

                        End If

                        .Close()

                    End With

                Else

                    ' Reading the types failed: the system item added earlier is removed as well,
                    ' so the combo holds only the access-denied item.
                    Me.ImageComboTipiSospensione.Clear()

                    image1 = New LANLERIX.ImageControls.ImageControlItem
                    image1.Image = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_SOSPENSIONE_VIETATA)
                    image1.Text = My.Resources.ACCESSO_NEGATO
                    ' The tag keeps the call's current SIDSospensione, so the stored type is still
                    ' available from the combo even though it cannot be named.
                    image1.Tag = Me.SIDSospensione
                    Me.ImageComboTipiSospensione.AddItem(image1)
                    Me.ImageComboTipiSospensione.SelectedIndex = 0

                    ' Without a valid list of types the call cannot be suspended from this
                    ' control.
                    ButtonSospendiChiamata.Enabled = False

                End If

            End If

            '#End Region

            Finally
                ' The connection is closed whether the queries succeed or throw; it is opened and
                ' closed within each call to this method.
                Cn.Close()
            End Try

        End If

        '#End Region

    End Sub

    ''' <summary>
    ''' Fills DataChiusura, LoginOperatoreChiusura, SIDRiparazione and NoteRiparazione, shows them,
    ''' and rebuilds ImageComboTipiRiparazione with the current repair type selected. It follows the
    ''' same fallback chain as the suspension loader, but its combo has no hand-added system entry.
    ''' </summary>
    Public Sub CaricaDatiChiusuraChiamata()

        Dim Cn As SqlConnection

        Dim Cm As SqlCommand
        Dim Dr As SqlDataReader

        Dim Sql01 As String = ""
        Dim Sql02 As String = ""
        Dim Sql03 As String = ""
        Dim Sql04 As String = ""
        Dim Sql05 As String = ""

        ' Set just before the closed-calls view is tried inside the fallback chain, so an empty
        ' result from that view does not trigger a second query on it.
        Dim TrovataLaChiamataNonAssegnataEAssegnataAMe As Boolean = False
        Dim TrovataLaChiamataAssegnataAMe As Boolean = False

        '#Region "Pulisco l'interfaccia e, sopratutto, abilito il ButtonChiudiChiamata"

        ButtonChiudiChiamata.Enabled = True

        '#End Region

        '#Region "Mi collego al db"

        Cn = New SqlConnection(LogiXSP_internal.StringaConnessione(Me.NomeServer_internal, Me.NomeDataBase_internal))

        '#End Region

        '#Region "Cerco prima nella tabella delle chiamate chiuse ed in questa all'interno della chiamata chiusa - soluzione subottimale, studiare in seguito cosa si puo' fare"

        Dim KO_Open As Boolean = False
        Try
            ' On a failed open nothing below runs and ButtonChiudiChiamata stays enabled.
            Cn.Open()
        Catch ex As Exception
            KO_Open = True
            Dim Dummy As String = ex.Message
        End Try

        If KO_Open = False Then
            Try

            ' The closure queries read the closure date, the login resolved from the closing
            ' operator's SID, the repair type SID and the repair notes, always in this column
            ' order.
            Sql02 = "Select DataChiusura, suser_sname(SIDOperatoreChiusura) as LoginOperatoreChiusura,"
            Sql02 += " SIDRiparazione, NoteRiparazione"
            Sql02 += " from StoricoChiamate"
            Sql02 += " where SIDOrganizzazione = '" & Me.SIDOrganizzazione.ToString & "'"
            Sql02 += "   and AnnoRiferimento = " & Me.AnnoRiferimento
            Sql02 += "   and NumeroChiamata = " & Me.NumeroChiamata

            Sql03 = "Select DataChiusura, suser_sname(SIDOperatoreChiusura) as LoginOperatoreChiusura,"
            Sql03 += " SIDRiparazione, NoteRiparazione"
            Sql03 += " from VWStoricoChiamateNonAssegnateEAssegnateAMe"
            Sql03 += " where SIDOrganizzazione = '" & Me.SIDOrganizzazione.ToString & "'"
            Sql03 += "   and AnnoRiferimento = " & Me.AnnoRiferimento
            Sql03 += "   and NumeroChiamata = " & Me.NumeroChiamata

            Sql04 = "Select DataChiusura, suser_sname(SIDOperatoreChiusura) as LoginOperatoreChiusura,"
            Sql04 += " SIDRiparazione, NoteRiparazione"
            Sql04 += " from VWStoricoChiamateAssegnateAMe"
            Sql04 += " where SIDOrganizzazione = '" & Me.SIDOrganizzazione.ToString & "'"
            Sql04 += "   and AnnoRiferimento = " & Me.AnnoRiferimento
            Sql04 += "   and NumeroChiamata = " & Me.NumeroChiamata

            Sql05 = "Select DataChiusura, suser_sname(SIDOperatoreChiusura) as LoginOperatoreChiusura,"
            Sql05 += " SIDRiparazione, NoteRiparazione"
            Sql05 += " from VWStoricoChiamateChiuse"
            Sql05 += " where SIDOrganizzazione = '" & Me.SIDOrganizzazione.ToString & "'"
            Sql05 += "   and AnnoRiferimento = " & Me.AnnoRiferimento
            Sql05 += "   and NumeroChiamata = " & Me.NumeroChiamata

            '#Region "Ora provo a recuperare i dati della riparazione da StoricoChiamate"

            Dim KO_Read As Boolean = False
            ' As with suspensions, the next view is tried only when ExecuteReader throws, not when
            ' it returns no rows.
            Cm = New SqlCommand(Sql02, Cn)
            Try
                Dr = Cm.ExecuteReader()
            Catch ex As Exception
                KO_Read = True
                Dim Dummy As String = ex.Message
            End Try

            If KO_Read = True Then

                KO_Read = False
                Cm = New SqlCommand(Sql03, Cn)
                Try
                    Dr = Cm.ExecuteReader()
                Catch ex As Exception
                    KO_Read = True
                    Dim Dummy As String = ex.Message
                End Try

                If KO_Read = True Then

                    KO_Read = False
                    Cm = New SqlCommand(Sql04, Cn)
                    Try
                        Dr = Cm.ExecuteReader()
                    Catch ex As Exception
                        KO_Read = True
                        Dim Dummy As String = ex.Message
                    End Try

                    If KO_Read = True Then
                        KO_Read = False
                        ' From here on the reader comes from the closed-calls view, so an empty
                        ' result will not be retried on it.
                        TrovataLaChiamataNonAssegnataEAssegnataAMe = True
                        Cm = New SqlCommand(Sql05, Cn)
                        Try
                            Dr = Cm.ExecuteReader()
                        Catch ex As Exception
                            KO_Read = True
                            Dim Dummy As String = ex.Message
                        End Try
                    End If

                End If

            End If

            If KO_Read = False Then

                With Dr

                    ' Only the first row is read. If no query succeeded, the closure fields keep
                    ' the values they had on entry.
                    If .HasRows = True Then

                        .Read()

                        '#Region "Data Chiusura"

                        Try
                            ' A NULL closure date throws and becomes DATA_DUMMY, which marks a
                            ' call that is not closed.
                            Me.DataChiusura = .GetDateTime(0)
                        Catch ex As Exception
                            Me.DataChiusura = DATA_DUMMY
                        End Try

                        If Me.DataChiusura <> DATA_DUMMY Then
                            '#Region "Se la chiamata NON era stata chiusa, allora la Login Operatore Chiusura sara' quella riferita all'operatore corrente"
                            Try
                                ' A NULL or unreadable login is displayed as "---\---".
                                Me.LoginOperatoreChiusura = Trim(.GetString(1))
                            Catch ex As Exception
                                Me.LoginOperatoreChiusura = "---\---"
                            End Try
                            Me.SIDRiparazione = .GetGuid(2)
                            '#End Region
                            '#Region "Note Chiusura"
                            Me.NoteRiparazione = If(.IsDBNull(3), "", Trim(.GetString(3)))
                            '#End Region

                        Else
                            '#Region "Se la chiamata non e' stata ancora chiusa la vado a ripescare nella apposita tabella: VWChiamateNonAssegnateEAssegnateAMe"
                            Me.LoginOperatoreChiusura = ""
                            ' A row without a closure date clears all closure fields, so nothing
                            ' from a previously shown call survives.
                            Me.DataChiusura = DATA_DUMMY
                            Me.SIDRiparazione = GUID_NULLO
                            Me.NoteRiparazione = ""
                            '#End Region
                        End If

                        '#End Region

                    Else

                        ' An empty result from StoricoChiamate or one of the open-call views
                        ' schedules one more query on VWStoricoChiamateChiuse.
                        If TrovataLaChiamataNonAssegnataEAssegnataAMe = False Then
                            TrovataLaChiamataAssegnataAMe = True
                        End If

                    End If

                    ' Closed before the next command runs, since the connection can carry only one
                    ' open reader here.
                    .Close()

                End With

                ' Second chance on the closed-calls view, with the same reading rules as above.
                If TrovataLaChiamataAssegnataAMe = True Then

                    KO_Read = False
                    Cm = New SqlCommand(Sql05, Cn)
                    Try
                        Dr = Cm.ExecuteReader()
                    Catch ex As Exception
                        KO_Read = True
                        Dim Dummy As String = ex.Message
                    End Try

                    If KO_Read = False Then

                        With Dr

                            If .HasRows = True Then

                                .Read()

                                '#Region "Data Chiusura"

                                Try
                                    Me.DataChiusura = .GetDateTime(0)
                                Catch ex As Exception
                                    Me.DataChiusura = DATA_DUMMY
                                End Try

                                If Me.DataChiusura <> DATA_DUMMY Then
                                    '#Region "Se la chiamata NON era stata chiusa, allora la Login Operator Chiusura sara' quella riferita all'operatore corrente"
                                    Try
                                        Me.LoginOperatoreChiusura = Trim(.GetString(1))
                                    Catch ex As Exception
                                        Me.LoginOperatoreChiusura = "---\---"
                                    End Try
                                    Me.SIDRiparazione = .GetGuid(2)
                                    '#End Region
                                    '#Region "Note Chiusura"
                                    Me.NoteRiparazione = If(.IsDBNull(3), "", Trim(.GetString(3)))
                                    '#End Region

                                Else
                                    '#Region "Se la chiamata non e' stata ancora chiusa la vado a ripescare nella apposita tabella: VWChiamateAssegnateAMe"
                                    Me.LoginOperatoreChiusura = ""
                                    Me.DataChiusura = DATA_DUMMY
                                    Me.SIDRiparazione = GUID_NULLO
                                    Me.NoteRiparazione = ""
                                    '#End Region
                                End If

                                '#End Region

                            End If

                            .Close()

                        End With

                    End If

                End If

            End If

            '#End Region

            '#Region "Carico la DataChiusura nel label, la Login dell'operatore nell'apposito label e le Note di Chiusura nell'apposita textbox"

            If Me.DataChiusura <> DATA_DUMMY Then
                ' Shown only for a real closure date, formatted with the control's long date-time
                ' format.
                Me.LabelOperatoreChiusura2.Text = Me.LoginOperatoreChiusura
                Me.LabelDataChiusura2.Text = Format(Me.DataChiusura, Me.FormatoDataOraLunga_internal)
                Me.TextBoxNoteRiparazione.Text = Me.NoteRiparazione
            Else
                ' With no closure date all three controls are blanked.
                Me.LabelOperatoreChiusura2.Text = ""
                Me.LabelDataChiusura2.Text = ""
                Me.TextBoxNoteRiparazione.Text = ""
            End If

            '#End Region

            '#Region "Carico il TipoRiparazione"

            Dim KOTipoRiparazione As Boolean = False

            ' Counts from 0 because no fixed item precedes the repair types.
            Dim selectIndex2 As Integer = 0

            ' Cleared before every fill, so calling the method again does not add duplicate items.
            Me.ImageComboTipiRiparazione.Clear()

            Sql01 = "Select SIDRiparazione, DescrizioneRiparazione"
            Sql01 += " from TipiRiparazione"
            Sql01 += " where SIDOrganizzazione = '" & Me.SIDOrganizzazione.ToString & "'"
            ' The system repair type is excluded and, unlike suspensions, no item is added for it.
            ' A call whose SIDRiparazione is GUID_SISTEMA or GUID_NULLO gets no SelectedIndex from
            ' this method.
            Sql01 += "   and SIDRiparazione <> '" & GUID_SISTEMA.ToString & "'"
            Sql01 += " order by DescrizioneRiparazione"

            KO_Read = False
            Cm = New SqlCommand(Sql01, Cn)
            Try
                Dr = Cm.ExecuteReader()
            Catch ex As Exception
                KO_Read = True
                Dim Dummy As String = ex.Message
            End Try

            If KO_Read = False Then

                With Dr

                    If .HasRows = True Then

                        Dim SIDWork As Guid
                        Dim image1 As LANLERIX.ImageControls.ImageControlItem

                        While .Read()

                            ' The SID is kept as the item tag and compared with SIDRiparazione to
                            ' select the stored repair type.
                            SIDWork = .GetGuid(0)

                            Me.DescrizioneRiparazione = Trim(.GetString(1))
                            image1 = New LANLERIX.ImageControls.ImageControlItem
                            image1.Image = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_RIPARAZIONE)
                            image1.Text = Me.DescrizioneRiparazione
                            image1.Tag = SIDWork
                            Me.ImageComboTipiRiparazione.AddItem(image1)

                            ' Worked example: rows "Cavo" at 0, "Scheda" at 1, "Software" at 2; if
                            ' SIDRiparazione equals the SID of "Scheda", SelectedIndex becomes 1.
                            If SIDWork = Me.SIDRiparazione Then
                                Me.ImageComboTipiRiparazione.SelectedIndex = selectIndex2
                            End If

                            selectIndex2 += 1

                        End While

                    End If

                    .Close()

                End With

            Else

                ' Reading the repair types failed: the combo is reduced to a single access-denied
                ' item tagged with the current SIDRiparazione.
                Me.ImageComboTipiRiparazione.Clear()

                Dim image1 As New LANLERIX.ImageControls.ImageControlItem
                image1.Image = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_RIPARAZIONE_VIETATA)
                image1.Text = My.Resources.ACCESSO_NEGATO
                image1.Tag = Me.SIDRiparazione
                Me.ImageComboTipiRiparazione.AddItem(image1)
                Me.ImageComboTipiRiparazione.SelectedIndex = 0

                ' Without a valid list of repair types the call cannot be closed from this
                ' control.
                ButtonChiudiChiamata.Enabled = False

            End If

            '#End Region

            Finally
                ' The connection is closed on every path once it has been opened, including when a
                ' query throws.
                Cn.Close()
            End Try

        End If

        '#End Region

    End Sub

End Class
