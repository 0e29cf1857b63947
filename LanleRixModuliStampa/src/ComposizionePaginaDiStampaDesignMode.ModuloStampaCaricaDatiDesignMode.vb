' Builds the drag handles for the design page, loads a print form's type and page size from the
' ModuliStampa table, sizes the page panel and print document from that size, and counts the
' elements saved for the current page. The loader chooses one of two queries by database version.
' From 3.5.0 on, rows are also filtered by SIDOrganizzazione. Each data method opens its own
' SqlConnection and reports open or query failures in a message box instead of throwing.
' PaginaImpostaDimensioni reads PaginaWidth_internal and PaginaHeight_internal, so it reflects a
' form's size only after the loader has filled them.
Imports System.Drawing.Printing
Imports LanleRix.StoredProcedures
Imports LanleRix.Registry
Imports LanleRix.ModuliComuni
Imports LanleRix.IconeHardware
Imports LanleRix.ImageControls
Imports System.Data.SqlClient
Imports QRCoder

Partial Public Class ComposizionePaginaDiStampaDesignMode
    Inherits UserControl

    ''' <summary>
    ''' Creates eight 7x7 white square handles, one per compass point, each with a resize cursor for
    ''' its direction. It also creates four Gainsboro strips with a move cursor. All start hidden
    ''' and are added to PanelPagina. A second call adds another full set to the panel and points
    ''' the fields at the new controls.
    ''' </summary>
    Public Sub CreaControlliDiTrascinamento()

        QuadratoN_internal = New PictureBox
        QuadratoN_internal.BackColor = Color.White
        QuadratoN_internal.Visible = False
        QuadratoN_internal.BorderStyle = BorderStyle.FixedSingle
        QuadratoN_internal.BackColor = Color.White
        QuadratoN_internal.Width = 7
        QuadratoN_internal.Height = 7
        QuadratoN_internal.Cursor = Cursors.SizeNS

        QuadratoE_internal = New PictureBox
        QuadratoE_internal.BackColor = Color.White
        QuadratoE_internal.Visible = False
        QuadratoE_internal.BorderStyle = BorderStyle.FixedSingle
        QuadratoE_internal.BackColor = Color.White
        QuadratoE_internal.Width = 7
        QuadratoE_internal.Height = 7
        QuadratoE_internal.Cursor = Cursors.SizeWE

        QuadratoS_internal = New PictureBox
        QuadratoS_internal.BackColor = Color.White
        QuadratoS_internal.Visible = False
        QuadratoS_internal.BorderStyle = BorderStyle.FixedSingle
        QuadratoS_internal.BackColor = Color.White
        QuadratoS_internal.Width = 7
        QuadratoS_internal.Height = 7
        QuadratoS_internal.Cursor = Cursors.SizeNS

        QuadratoW_internal = New PictureBox
        QuadratoW_internal.BackColor = Color.White
        QuadratoW_internal.Visible = False
        QuadratoW_internal.BorderStyle = BorderStyle.FixedSingle
        QuadratoW_internal.BackColor = Color.White
        QuadratoW_internal.Width = 7
        QuadratoW_internal.Height = 7
        QuadratoW_internal.Cursor = Cursors.SizeWE

        ' The corner cursors pair up diagonally: NE and SW use SizeNESW, while SE and NW use
        ' SizeNWSE.
        QuadratoNE_internal = New PictureBox
        QuadratoNE_internal.BackColor = Color.White
        QuadratoNE_internal.Visible = False
        QuadratoNE_internal.BorderStyle = BorderStyle.FixedSingle
        QuadratoNE_internal.BackColor = Color.White
        QuadratoNE_internal.Width = 7
        QuadratoNE_internal.Height = 7
        QuadratoNE_internal.Cursor = Cursors.SizeNESW

        QuadratoSE_internal = New PictureBox
        QuadratoSE_internal.BackColor = Color.White
        QuadratoSE_internal.Visible = False
        QuadratoSE_internal.BorderStyle = BorderStyle.FixedSingle
        QuadratoSE_internal.BackColor = Color.White
        QuadratoSE_internal.Width = 7
        QuadratoSE_internal.Height = 7
        QuadratoSE_internal.Cursor = Cursors.SizeNWSE

        QuadratoSW_internal = New PictureBox
        QuadratoSW_internal.BackColor = Color.White
        QuadratoSW_internal.Visible = False
        QuadratoSW_internal.BorderStyle = BorderStyle.FixedSingle
        QuadratoSW_internal.BackColor = Color.White
        QuadratoSW_internal.Width = 7
        QuadratoSW_internal.Height = 7
        QuadratoSW_internal.Cursor = Cursors.SizeNESW

        QuadratoNW_internal = New PictureBox
        QuadratoNW_internal.BackColor = Color.White
        QuadratoNW_internal.Visible = False
        QuadratoNW_internal.BorderStyle = BorderStyle.FixedSingle
        QuadratoNW_internal.BackColor = Color.White
        QuadratoNW_internal.Width = 7
        QuadratoNW_internal.Height = 7
        QuadratoNW_internal.Cursor = Cursors.SizeNWSE

        ' The strips get no width or height here, unlike the squares.
        LineaN_internal = New PictureBox
        LineaN_internal.Visible = False
        LineaN_internal.BorderStyle = BorderStyle.None
        LineaN_internal.BackColor = Color.Gainsboro
        LineaN_internal.Cursor = Cursors.SizeAll

        LineaE_internal = New PictureBox
        LineaE_internal.Visible = False
        LineaE_internal.BorderStyle = BorderStyle.None
        LineaE_internal.BackColor = Color.Gainsboro
        LineaE_internal.Cursor = Cursors.SizeAll

        LineaS_internal = New PictureBox
        LineaS_internal.Visible = False
        LineaS_internal.BorderStyle = BorderStyle.None
        LineaS_internal.BackColor = Color.Gainsboro
        LineaS_internal.Cursor = Cursors.SizeAll

        LineaW_internal = New PictureBox
        LineaW_internal.Visible = False
        LineaW_internal.BorderStyle = BorderStyle.None
        LineaW_internal.BackColor = Color.Gainsboro
        LineaW_internal.Cursor = Cursors.SizeAll

        ' As children of PanelPagina, the handles and strips are positioned in the page panel's
        ' coordinates, not the UserControl's.
        PanelPagina.Controls.Add(QuadratoN_internal)
        PanelPagina.Controls.Add(QuadratoE_internal)
        PanelPagina.Controls.Add(QuadratoS_internal)
        PanelPagina.Controls.Add(QuadratoW_internal)

        PanelPagina.Controls.Add(QuadratoNE_internal)
        PanelPagina.Controls.Add(QuadratoSE_internal)
        PanelPagina.Controls.Add(QuadratoSW_internal)
        PanelPagina.Controls.Add(QuadratoNW_internal)

        PanelPagina.Controls.Add(LineaN_internal)
        PanelPagina.Controls.Add(LineaE_internal)
        PanelPagina.Controls.Add(LineaS_internal)
        PanelPagina.Controls.Add(LineaW_internal)

        ' Each square has its own MouseMove handler, because the direction of the resize depends
        ' on which handle is dragged.
        AddHandler QuadratoN_internal.MouseMove, AddressOf QuadratoN_MouseMove
        AddHandler QuadratoE_internal.MouseMove, AddressOf QuadratoE_MouseMove
        AddHandler QuadratoS_internal.MouseMove, AddressOf QuadratoS_MouseMove
        AddHandler QuadratoW_internal.MouseMove, AddressOf QuadratoW_MouseMove

        AddHandler QuadratoNE_internal.MouseMove, AddressOf QuadratoNE_MouseMove
        AddHandler QuadratoSE_internal.MouseMove, AddressOf QuadratoSE_MouseMove
        AddHandler QuadratoSW_internal.MouseMove, AddressOf QuadratoSW_MouseMove
        AddHandler QuadratoNW_internal.MouseMove, AddressOf QuadratoNW_MouseMove

        ' One MouseDown handler serves all eight squares. Only its sender argument tells which
        ' handle was pressed.
        AddHandler QuadratoN_internal.MouseDown, AddressOf Quadrato_MouseDown
        AddHandler QuadratoNE_internal.MouseDown, AddressOf Quadrato_MouseDown
        AddHandler QuadratoE_internal.MouseDown, AddressOf Quadrato_MouseDown
        AddHandler QuadratoSE_internal.MouseDown, AddressOf Quadrato_MouseDown
        AddHandler QuadratoS_internal.MouseDown, AddressOf Quadrato_MouseDown
        AddHandler QuadratoSW_internal.MouseDown, AddressOf Quadrato_MouseDown
        AddHandler QuadratoW_internal.MouseDown, AddressOf Quadrato_MouseDown
        AddHandler QuadratoNW_internal.MouseDown, AddressOf Quadrato_MouseDown

        AddHandler QuadratoN_internal.MouseUp, AddressOf Quadrato_MouseUp
        AddHandler QuadratoNE_internal.MouseUp, AddressOf Quadrato_MouseUp
        AddHandler QuadratoE_internal.MouseUp, AddressOf Quadrato_MouseUp
        AddHandler QuadratoSE_internal.MouseUp, AddressOf Quadrato_MouseUp
        AddHandler QuadratoS_internal.MouseUp, AddressOf Quadrato_MouseUp
        AddHandler QuadratoSW_internal.MouseUp, AddressOf Quadrato_MouseUp
        AddHandler QuadratoW_internal.MouseUp, AddressOf Quadrato_MouseUp
        AddHandler QuadratoNW_internal.MouseUp, AddressOf Quadrato_MouseUp

        ' The strips follow the opposite pattern to the squares: a separate MouseDown for each
        ' strip, with a shared MouseMove and MouseUp.
        AddHandler LineaN_internal.MouseDown, AddressOf LineaN_MouseDown
        AddHandler LineaE_internal.MouseDown, AddressOf LineaE_MouseDown
        AddHandler LineaS_internal.MouseDown, AddressOf LineaS_MouseDown
        AddHandler LineaW_internal.MouseDown, AddressOf LineaW_MouseDown

        AddHandler LineaN_internal.MouseMove, AddressOf Linea_MouseMove
        AddHandler LineaE_internal.MouseMove, AddressOf Linea_MouseMove
        AddHandler LineaS_internal.MouseMove, AddressOf Linea_MouseMove
        AddHandler LineaW_internal.MouseMove, AddressOf Linea_MouseMove

        AddHandler LineaN_internal.MouseUp, AddressOf Linea_MouseUp
        AddHandler LineaE_internal.MouseUp, AddressOf Linea_MouseUp
        AddHandler LineaS_internal.MouseUp, AddressOf Linea_MouseUp
        AddHandler LineaW_internal.MouseUp, AddressOf Linea_MouseUp

    End Sub
    ''' <summary>
    ''' Picks the query by VersioneDataBase_internal. For example, 3.4.9 is below 3.5.0 and uses the
    ''' 250 version, while 3.5.0 or any later version uses the 350 version. The Boolean result is
    ''' passed through unchanged.
    ''' </summary>
    Public Function ModuloStampaCaricaDatiDesignMode() As Boolean

        If VersioneDataBase_internal < New Version(3, 5, 0) Then
            ModuloStampaCaricaDatiDesignMode = ModuloStampaCaricaDatiDesignMode250()
        Else
            ModuloStampaCaricaDatiDesignMode = ModuloStampaCaricaDatiDesignMode350()
        End If


    End Function
    ''' <summary>
    ''' Looks up the form by SIDModuloStampa alone. Returns False only when opening the connection
    ''' or running the query fails. If no row matches, it shows a message but still returns True,
    ''' and TipoModulo_internal and the page size keep their previous values.
    ''' </summary>
    Public Function ModuloStampaCaricaDatiDesignMode250() As Boolean

        Dim SelectCommand As SqlCommand
        Dim OggettoReader As SqlDataReader = Nothing

        Dim SP As SP

        Dim OggettoConnessione As SqlConnection
        Dim StringaConnessione As String

        Dim FlagErrore As Boolean = False

        Dim MessaggioErrore As String = ""
        Dim StringaSql As String = ""

        SP = New SP(ConnectionTimeOut_internal)
        StringaConnessione = SP.StringaConnessione(NomeServer_internal, NomeDataBase_internal)

        OggettoConnessione = New SqlConnection(StringaConnessione)
        ' An open failure is caught and its text kept, so no exception leaves the method. The
        ' message box for this case is shown in the outer Else branch.
        Try
            OggettoConnessione.Open()
        Catch ex As Exception
            FlagErrore = True
            MessaggioErrore = ex.Message
        End Try

        If FlagErrore = False Then
            StringaSql = "select TipoModulo, PaginaWidth, PaginaHeight"
            StringaSql = StringaSql & " from ModuliStampa"
            StringaSql = StringaSql & " where SIDModuloStampa = @SIDModuloStampa"

            SelectCommand = New SqlCommand(StringaSql, OggettoConnessione)
            ' The key is sent as its ToString text, so AddWithValue types the parameter as a
            ' string, not as the key's own type.
            SelectCommand.Parameters.AddWithValue("@SIDModuloStampa", SIDModuloStampa_internal.ToString)

            Try
                OggettoReader = SelectCommand.ExecuteReader()
            Catch ex As Exception
                FlagErrore = True
                MessaggioErrore = ex.Message
            End Try

            If FlagErrore = False Then
                With OggettoReader
                    Try
                    ' Only the first row is read; any further matching rows are ignored.
                    If .HasRows Then
                        .Read()
                        ' The column order must match the select list. TipoModulo must be a
                        ' smallint and both sizes must be int. A different SQL type throws here,
                        ' outside any Catch.
                        TipoModulo_internal = CType(.GetInt16(0), TipoModulo)
                        PaginaWidth_internal = .GetInt32(1)
                        PaginaHeight_internal = .GetInt32(2)
                    Else
                        MsgBox(My.Resources.Impossibile_recuperare_le_dimensioni_della_pagina_per_questo_modulo, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If

                    Finally
                    ' The Finally block closes the reader and the connection even when a Get call
                    ' throws. That exception still reaches the caller.
                    .Close()
                    OggettoConnessione.Close()
                    End Try

                End With
            Else
                ' The Finally block above only runs once the reader exists. When execution fails,
                ' the connection has to be closed here instead.
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                OggettoConnessione.Close()
            End If

        Else
            MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

        ' True means the connection opened and the query ran, whether or not a row was found.
        Return Not FlagErrore

    End Function
    ''' <summary>
    ''' Follows the same flow as the 250 version but also matches SIDOrganizzazione. A form with the
    ''' same SIDModuloStampa in another organization is therefore not returned.
    ''' </summary>
    Public Function ModuloStampaCaricaDatiDesignMode350() As Boolean


        Dim SelectCommand As SqlCommand
        Dim OggettoReader As SqlDataReader = Nothing

        Dim SP As SP

        Dim OggettoConnessione As SqlConnection
        Dim StringaConnessione As String

        Dim FlagErrore As Boolean = False

        Dim MessaggioErrore As String = ""
        Dim StringaSql As String = ""

        SP = New SP(ConnectionTimeOut_internal)
        StringaConnessione = SP.StringaConnessione(NomeServer_internal, NomeDataBase_internal)

        OggettoConnessione = New SqlConnection(StringaConnessione)
        Try
            OggettoConnessione.Open()
        Catch ex As Exception
            FlagErrore = True
            MessaggioErrore = ex.Message
        End Try

        If FlagErrore = False Then
            StringaSql = "select TipoModulo, PaginaWidth, PaginaHeight"
            StringaSql = StringaSql & " from ModuliStampa"
            StringaSql = StringaSql & " where SIDOrganizzazione = @SIDOrganizzazione"
            StringaSql = StringaSql & "   and SIDModuloStampa = @SIDModuloStampa"

            SelectCommand = New SqlCommand(StringaSql, OggettoConnessione)
            SelectCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal.ToString)
            SelectCommand.Parameters.AddWithValue("@SIDModuloStampa", SIDModuloStampa_internal.ToString)

            Try
                OggettoReader = SelectCommand.ExecuteReader()
            Catch ex As Exception
                FlagErrore = True
                MessaggioErrore = ex.Message
            End Try

            If FlagErrore = False Then
                With OggettoReader
                    Try
                    If .HasRows Then
                        .Read()
                        ' The same column order and SQL type requirements apply as in the older
                        ' query.
                        TipoModulo_internal = CType(.GetInt16(0), TipoModulo)
                        PaginaWidth_internal = .GetInt32(1)
                        PaginaHeight_internal = .GetInt32(2)
                    Else
                        MsgBox(My.Resources.Impossibile_recuperare_le_dimensioni_della_pagina_per_questo_modulo, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If

                    Finally
                    .Close()
                    OggettoConnessione.Close()
                    End Try

                End With
            Else
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                OggettoConnessione.Close()
            End If

        Else
            MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

        Return Not FlagErrore

    End Function


    ''' <summary>
    ''' Puts the page panel at the top and left margins and offsets the background picture by
    ''' MargineSfondo_internal. For example, margins of 20 and a background margin of 5 put the
    ''' background at 25,25, with the same size as the page. It then resets the scroll bars, builds
    ''' a fresh print document and recomputes the scroll ranges.
    ''' </summary>
    Private Sub PaginaImpostaDimensioni()

        PanelPagina.Top = MargineTop_internal
        PanelPagina.Left = MargineLeft_internal

        PictureBoxSfondo.Top = PanelPagina.Top + MargineSfondo_internal
        PictureBoxSfondo.Left = PanelPagina.Left + MargineSfondo_internal

        PanelPagina.Width = PaginaWidth_internal
        PanelPagina.Height = PaginaHeight_internal

        PictureBoxSfondo.Width = PanelPagina.Width
        PictureBoxSfondo.Height = PanelPagina.Height

        ' The minimum is set to 0 before the value, so a value of 0 is within range when it is
        ' assigned. CalcolaValoriScrollBars then works from this reset position.
        VS.Minimum = 0
        HS.Minimum = 0

        VS.Value = 0
        HS.Value = 0

        ' A new PrintDocument with new default PrinterSettings is created on each call and
        ' replaces the previous one held in the field.
        OggettoPrintDocument_internal = New PrintDocument()
        SettaggiStampante_internal = New PrinterSettings()

        OggettoPrintDocument_internal.PrinterSettings = SettaggiStampante_internal

        ' PaperSize takes hundredths of an inch, so a page width of 850 becomes 8.5 inches of
        ' paper.
        OggettoPrintDocument_internal.DefaultPageSettings.PaperSize = New PaperSize("custom", PaginaWidth_internal, PaginaHeight_internal)

        ' The PrintPage handler is attached to the new document, so each document created here has
        ' exactly one handler from this method.
        AddHandler OggettoPrintDocument_internal.PrintPage, AddressOf OggettoPrintDocument_PrintPage

        CalcolaValoriScrollBars()

    End Sub
    ''' <summary>
    ''' Returns the count(*) of rows in ModuliStampaPagineElementi for the current form and page. If
    ''' the connection or query fails, it shows a message and returns 0, which the caller cannot
    ''' tell apart from an empty page.
    ''' </summary>
    Public Function PaginaContaElementiDaCaricareDesignMode() As Integer

        Dim NumeroElementi As Integer = 0

        Dim SelectCommand As SqlCommand
        Dim OggettoReader As SqlDataReader = Nothing

        Dim SP As SP

        Dim OggettoConnessione As SqlConnection
        Dim StringaConnessione As String

        Dim FlagErrore As Boolean
        Dim MessaggioErrore As String = ""
        Dim StringaSql As String = ""

        FlagErrore = False

        SP = New SP(ConnectionTimeOut_internal)
        StringaConnessione = SP.StringaConnessione(NomeServer_internal, NomeDataBase_internal)

        OggettoConnessione = New SqlConnection(StringaConnessione)
        Try
            OggettoConnessione.Open()
        Catch ex As Exception
            FlagErrore = True
            MessaggioErrore = ex.Message
        End Try

        If FlagErrore = False Then
            StringaSql = "Select count(*)"
            StringaSql = StringaSql & "   from ModuliStampaPagineElementi"

            ' Uses the same 3.5.0 threshold as ModuloStampaCaricaDatiDesignMode, so the two stay
            ' in step on whether the organization filter applies.
            If VersioneDataBase_internal < New Version(3, 5, 0) Then

                StringaSql = StringaSql & " where SIDModuloStampa = @SIDModuloStampa"
                StringaSql = StringaSql & "   and SIDPagina = @SIDPagina"

            Else

                StringaSql = StringaSql & " where SIDOrganizzazione = @SIDOrganizzazione"
                StringaSql = StringaSql & "   and SIDModuloStampa = @SIDModuloStampa"
                StringaSql = StringaSql & "   and SIDPagina = @SIDPagina"

            End If

            SelectCommand = New SqlCommand(StringaSql, OggettoConnessione)
            ' The organization parameter is added for both query texts, even though the pre-3.5.0
            ' text does not reference it.
            SelectCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal.ToString)
            SelectCommand.Parameters.AddWithValue("@SIDModuloStampa", SIDModuloStampa_internal.ToString)
            SelectCommand.Parameters.AddWithValue("@SIDPagina", SIDPagina_internal.ToString)

            Try
                OggettoReader = SelectCommand.ExecuteReader()
            Catch ex As Exception
                FlagErrore = True
                MessaggioErrore = ex.Message
            End Try

            If FlagErrore = False Then

                With OggettoReader
                    ' count(*) with no GROUP BY returns exactly one row, so HasRows is true
                    ' whenever the query ran. The value is an int, which matches GetInt32.
                    If .HasRows Then
                        .Read()
                        NumeroElementi = .GetInt32(0)
                    End If
                    .Close()
                End With

            Else
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
            ' The connection is closed on both the success and execution-failure paths. When the
            ' open itself failed, there is nothing to close.
            OggettoConnessione.Close()
        Else

            MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)

        End If

        Return NumeroElementi

    End Function

End Class
