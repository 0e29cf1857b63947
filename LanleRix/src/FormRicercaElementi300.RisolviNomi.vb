' Turns a chain of GUID identifiers (organization, area, site, building, floor, room, workstation)
' into the stored description for the deepest level given. Each function opens its own
' SqlConnection from the form's shared server, database and timeout fields. It runs one
' parameterized select against that level's table, filtered by the full chain of parent
' identifiers, and returns the first column of the first row, trimmed. A failed open or execute
' shows a critical message box and returns the exception text in place of a name, and an empty
' result returns My.Resources.NON_TROVATO. The functions keep no state between calls and need no
' calling order; the Shown handler only moves focus to the NetBIOS name box.
#Region "Imports"

Imports System.Xml.XPath
Imports System.Data.SqlClient
Imports Microsoft.Win32
Imports LanleRix.ModuliComuni.MTDef
Imports LanleRix.ModuliComuni.GD

Imports System.ServiceProcess
Imports Microsoft.Web.Administration
Imports LanleRixCon.MetodiRemoti.LanleRixCon
Imports BrariDex.MetodiRemoti.BrariDex

#End Region

Partial Public Class FormRicercaElementi300
    Inherits System.Windows.Forms.Form

#Region "Dichiarazioni"

#Region "Risoluzione codici"

#End Region

#End Region

#Region "Routine di Servizio"

#Region "Risoluzione codici"
#Region "Gestione"
    ''' <summary>
    ''' Top level of the hierarchy, so the lookup in Organizzazioni filters on SIDOrganizzazione
    ''' alone; the other functions below follow the same open, query, read, close sequence with more
    ''' keys.
    ''' </summary>
    Function RisolviNomeOrganizzazione(ByVal Organizzazione As System.Guid) As String
        ' Every path below assigns this: the exception message on failure, the trimmed description
        ' on a hit, or NON_TROVATO on no rows, so a caller cannot tell an error from a name by
        ' type alone, only by content.
        Dim ReturnValue As String = ""

        Dim Conn As SqlConnection

        Dim Cmd As SqlCommand

        ' Starts as Nothing because it is assigned inside a Try; it is only dereferenced when
        ' ErrFlag is still False, which means ExecuteReader returned normally.
        Dim myReader As SqlDataReader = Nothing

        ' Defaults to False and is set True by either failing step; it gates the query after a
        ' failed Open and the read after a failed ExecuteReader.
        Dim ErrFlag As Boolean

        Dim Stringa As String

        ' The SP instance is used here only to build the connection string from
        ' NomeServer_internal and NomeDataBase_internal, with ConnectionTimeOut_internal passed to
        ' its constructor.
        Dim sp As New StoredProcedures.SP(ConnectionTimeOut_internal)
        Conn = New SqlConnection(sp.StringaConnessione(NomeServer_internal, NomeDataBase_internal))

        'Errore di connessione
        Try
            ' If Open throws, the outer If below is skipped entirely, so no command is built and
            ' Conn.Close is not reached on this path.
            Conn.Open()
        Catch ex As Exception
            ErrFlag = True
            ReturnValue = ex.Message
            MsgBox(ReturnValue, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        If Not ErrFlag Then

            ' The query text is fixed and the identifier travels as a parameter value, so the Guid
            ' is never concatenated into the SQL.
            Stringa = "Select DescrizioneOrganizzazione"
            Stringa = Stringa & " from Organizzazioni"

            Stringa = Stringa & " where SIDOrganizzazione = @SIDOrganizzazione"

            Cmd = New SqlCommand(Stringa, Conn)
            ' Guid.ToString uses the 36-character hyphenated form, and AddWithValue infers the
            ' parameter type from the .NET String, so the key is sent as text.
            Cmd.Parameters.AddWithValue("@SIDOrganizzazione", Organizzazione.ToString)

            Try
                ' On failure the message is shown and returned like an Open failure, but
                ' Conn.Close below still runs because it sits outside the inner If Not ErrFlag.
                myReader = Cmd.ExecuteReader()
            Catch ex As Exception
                ErrFlag = True
                ReturnValue = ex.Message
                MsgBox(ReturnValue, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            If Not ErrFlag Then
                With myReader
                    ' Only the first row is read; if several rows matched, the rest are ignored. A
                    ' DBNull value gives an empty string through ToString, and Trim strips
                    ' padding, so "Sede   " comes back as "Sede".
                    If .HasRows Then
                        .Read()
                        ReturnValue = Trim(.GetValue(0).ToString)
                    Else
                        ReturnValue = My.Resources.NON_TROVATO
                    End If
                    ' The reader is closed before the connection it depends on.
                    .Close()
                End With
            End If
            ' Runs after both a successful read and a failed ExecuteReader, since both stay inside
            ' the block entered after a successful Open.
            Conn.Close()
        End If
        Return ReturnValue
    End Function
    ''' <summary>
    ''' Area GUIDs are matched together with their organization, so an area that exists under a
    ''' different organization yields NON_TROVATO rather than its name.
    ''' </summary>
    Function RisolviNomeArea(ByVal Organizzazione As System.Guid, _
                             ByVal Area As System.Guid) As String
        Dim ReturnValue As String = ""

        Dim Conn As SqlConnection

        Dim Cmd As SqlCommand

        Dim myReader As SqlDataReader = Nothing

        Dim ErrFlag As Boolean

        Dim Stringa As String

        ' Each call builds and opens a fresh connection; resolving several levels for one element
        ' therefore opens one connection per function called.
        Dim sp As New StoredProcedures.SP(ConnectionTimeOut_internal)
        Conn = New SqlConnection(sp.StringaConnessione(NomeServer_internal, NomeDataBase_internal))

        'Errore di connessione
        Try
            Conn.Open()
        Catch ex As Exception
            ErrFlag = True
            ReturnValue = ex.Message
            MsgBox(ReturnValue, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        If Not ErrFlag Then

            ' Two-key filter against Aree: for Organizzazione=A and Area=B the text ends in where
            ' SIDOrganizzazione = @SIDOrganizzazione and SIDArea = @SIDArea, with A and B bound as
            ' strings.
            Stringa = "Select DescrizioneArea"
            Stringa = Stringa & " from Aree"

            Stringa = Stringa & " where SIDOrganizzazione = @SIDOrganizzazione"
            Stringa = Stringa & "   and SIDArea = @SIDArea"

            Cmd = New SqlCommand(Stringa, Conn)
            Cmd.Parameters.AddWithValue("@SIDOrganizzazione", Organizzazione.ToString)
            Cmd.Parameters.AddWithValue("@SIDArea", Area.ToString)

            Try
                myReader = Cmd.ExecuteReader()
            Catch ex As Exception
                ErrFlag = True
                ReturnValue = ex.Message
                MsgBox(ReturnValue, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            If Not ErrFlag Then
                With myReader
                    ' Same first-row, trimmed read as the organization lookup; no row for the (A,
                    ' B) pair gives NON_TROVATO.
                    If .HasRows Then
                        .Read()
                        ReturnValue = Trim(.GetValue(0).ToString)
                    Else
                        ReturnValue = My.Resources.NON_TROVATO
                    End If
                    .Close()
                End With
            End If
            Conn.Close()
        End If
        Return ReturnValue
    End Function
    ''' <summary>
    ''' Three-key lookup in Siti; the site matches only if its organization and area also match the
    ''' values passed in.
    ''' </summary>
    Function RisolviNomeSito(ByVal Organizzazione As System.Guid, _
                             ByVal Area As System.Guid, _
                             ByVal Sito As System.Guid) As String
        Dim ReturnValue As String = ""

        Dim Conn As SqlConnection

        Dim Cmd As SqlCommand

        Dim myReader As SqlDataReader = Nothing

        Dim ErrFlag As Boolean

        Dim Stringa As String

        Dim sp As New StoredProcedures.SP(ConnectionTimeOut_internal)
        Conn = New SqlConnection(sp.StringaConnessione(NomeServer_internal, NomeDataBase_internal))

        'Errore di connessione
        Try
            Conn.Open()
        Catch ex As Exception
            ErrFlag = True
            ReturnValue = ex.Message
            MsgBox(ReturnValue, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        If Not ErrFlag Then

            ' Each added condition uses the leading-spaces pattern so the concatenated text stays
            ' valid SQL; the parameter names must match the AddWithValue calls exactly or
            ' execution fails into the error branch.
            Stringa = "Select DescrizioneSito"
            Stringa = Stringa & " from Siti"

            Stringa = Stringa & " where SIDOrganizzazione = @SIDOrganizzazione"
            Stringa = Stringa & "   and SIDArea = @SIDArea"
            Stringa = Stringa & "   and SIDSito = @SIDSito"

            Cmd = New SqlCommand(Stringa, Conn)
            Cmd.Parameters.AddWithValue("@SIDOrganizzazione", Organizzazione.ToString)
            Cmd.Parameters.AddWithValue("@SIDArea", Area.ToString)
            Cmd.Parameters.AddWithValue("@SIDSito", Sito.ToString)

            Try
                ' An execution error, such as a bad column name, lands here, and its message is
                ' returned as the site "name".
                myReader = Cmd.ExecuteReader()
            Catch ex As Exception
                ErrFlag = True
                ReturnValue = ex.Message
                MsgBox(ReturnValue, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            If Not ErrFlag Then
                With myReader
                    If .HasRows Then
                        .Read()
                        ReturnValue = Trim(.GetValue(0).ToString)
                    Else
                        ReturnValue = My.Resources.NON_TROVATO
                    End If
                    .Close()
                End With
            End If
            ' Closed only when Open succeeded; the message-box path for a failed Open returns
            ' without closing.
            Conn.Close()
        End If
        Return ReturnValue
    End Function
    ''' <summary>
    ''' Four-key lookup in Buildings; all four GUIDs must match one row for a description to be
    ''' returned.
    ''' </summary>
    Function RisolviNomeBuilding(ByVal Organizzazione As System.Guid, _
                                 ByVal Area As System.Guid, _
                                 ByVal Sito As System.Guid, _
                                 ByVal Building As System.Guid) As String
        Dim ReturnValue As String = ""

        Dim Conn As SqlConnection

        Dim Cmd As SqlCommand

        Dim myReader As SqlDataReader = Nothing

        Dim ErrFlag As Boolean

        Dim Stringa As String

        Dim sp As New StoredProcedures.SP(ConnectionTimeOut_internal)
        Conn = New SqlConnection(sp.StringaConnessione(NomeServer_internal, NomeDataBase_internal))

        'Errore di connessione
        Try
            Conn.Open()
        Catch ex As Exception
            ErrFlag = True
            ReturnValue = ex.Message
            MsgBox(ReturnValue, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        If Not ErrFlag Then

            ' Buildings rows are filtered by organization, area, site and building together;
            ' passing the right building with a wrong site gives NON_TROVATO.
            Stringa = "Select DescrizioneBuilding"
            Stringa = Stringa & " from Buildings"

            Stringa = Stringa & " where SIDOrganizzazione = @SIDOrganizzazione"
            Stringa = Stringa & "   and SIDArea = @SIDArea"
            Stringa = Stringa & "   and SIDSito = @SIDSito"
            Stringa = Stringa & "   and SIDBuilding = @SIDBuilding"

            Cmd = New SqlCommand(Stringa, Conn)
            Cmd.Parameters.AddWithValue("@SIDOrganizzazione", Organizzazione.ToString)
            Cmd.Parameters.AddWithValue("@SIDArea", Area.ToString)
            Cmd.Parameters.AddWithValue("@SIDSito", Sito.ToString)
            Cmd.Parameters.AddWithValue("@SIDBuilding", Building.ToString)

            Try
                ' Any exception from execution is caught here, displayed, and returned as the
                ' result string.
                myReader = Cmd.ExecuteReader()
            Catch ex As Exception
                ErrFlag = True
                ReturnValue = ex.Message
                MsgBox(ReturnValue, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            If Not ErrFlag Then
                With myReader
                    If .HasRows Then
                        .Read()
                        ' If DescrizioneBuilding is NULL in the matched row, this yields an empty
                        ' string rather than NON_TROVATO, because HasRows was still true.
                        ReturnValue = Trim(.GetValue(0).ToString)
                    Else
                        ReturnValue = My.Resources.NON_TROVATO
                    End If
                    .Close()
                End With
            End If
            Conn.Close()
        End If
        Return ReturnValue

    End Function
    ''' <summary>
    ''' Five-key lookup in Piani, following the same open, query, read, close sequence as the levels
    ''' above.
    ''' </summary>
    Function RisolviNomePiano(ByVal Organizzazione As System.Guid, _
                              ByVal Area As System.Guid, _
                              ByVal Sito As System.Guid, _
                              ByVal Building As System.Guid, _
                              ByVal Piano As System.Guid) As String
        Dim ReturnValue As String = ""

        Dim Conn As SqlConnection

        Dim Cmd As SqlCommand

        Dim myReader As SqlDataReader = Nothing

        Dim ErrFlag As Boolean

        Dim Stringa As String

        Dim sp As New StoredProcedures.SP(ConnectionTimeOut_internal)
        Conn = New SqlConnection(sp.StringaConnessione(NomeServer_internal, NomeDataBase_internal))

        'Errore di connessione
        Try
            Conn.Open()
        Catch ex As Exception
            ErrFlag = True
            ReturnValue = ex.Message
            MsgBox(ReturnValue, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        If Not ErrFlag Then

            ' The select returns one column; GetValue(0) below depends on DescrizionePiano being
            ' the first and only selected column.
            Stringa = "Select DescrizionePiano"
            Stringa = Stringa & " from Piani"

            Stringa = Stringa & " where SIDOrganizzazione = @SIDOrganizzazione"
            Stringa = Stringa & "   and SIDArea = @SIDArea"
            Stringa = Stringa & "   and SIDSito = @SIDSito"
            Stringa = Stringa & "   and SIDBuilding = @SIDBuilding"
            Stringa = Stringa & "   and SIDPiano = @SIDPiano"

            Cmd = New SqlCommand(Stringa, Conn)
            Cmd.Parameters.AddWithValue("@SIDOrganizzazione", Organizzazione.ToString)
            Cmd.Parameters.AddWithValue("@SIDArea", Area.ToString)
            Cmd.Parameters.AddWithValue("@SIDSito", Sito.ToString)
            Cmd.Parameters.AddWithValue("@SIDBuilding", Building.ToString)
            Cmd.Parameters.AddWithValue("@SIDPiano", Piano.ToString)

            Try
                ' On failure ErrFlag becomes True and the read is skipped, but the connection is
                ' still closed below.
                myReader = Cmd.ExecuteReader()
            Catch ex As Exception
                ErrFlag = True
                ReturnValue = ex.Message
                MsgBox(ReturnValue, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            If Not ErrFlag Then
                With myReader
                    If .HasRows Then
                        ' The first matching floor's description is trimmed and returned; no match
                        ' gives NON_TROVATO.
                        .Read()
                        ReturnValue = Trim(.GetValue(0).ToString)
                    Else
                        ReturnValue = My.Resources.NON_TROVATO
                    End If
                    .Close()
                End With
            End If
            Conn.Close()
        End If
        Return ReturnValue
    End Function
    ''' <summary>
    ''' Six-key lookup in Rooms; the full path from organization down to floor must match for the
    ''' room to resolve.
    ''' </summary>
    Function RisolviNomeRoom(ByVal Organizzazione As System.Guid, _
                             ByVal Area As System.Guid, _
                             ByVal Sito As System.Guid, _
                             ByVal Building As System.Guid, _
                             ByVal Piano As System.Guid, _
                             ByVal Room As System.Guid) As String
        Dim ReturnValue As String = ""

        Dim Conn As SqlConnection

        Dim Cmd As SqlCommand

        Dim myReader As SqlDataReader = Nothing

        Dim ErrFlag As Boolean

        Dim Stringa As String

        Dim sp As New StoredProcedures.SP(ConnectionTimeOut_internal)
        Conn = New SqlConnection(sp.StringaConnessione(NomeServer_internal, NomeDataBase_internal))

        'Errore di connessione
        Try
            Conn.Open()
        Catch ex As Exception
            ErrFlag = True
            ReturnValue = ex.Message
            MsgBox(ReturnValue, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        If Not ErrFlag Then

            ' Column and table names are fixed text; only the identifier values are parameters.
            Stringa = "Select DescrizioneRoom"
            Stringa = Stringa & " from Rooms"

            Stringa = Stringa & " where SIDOrganizzazione = @SIDOrganizzazione"
            Stringa = Stringa & "   and SIDArea = @SIDArea"
            Stringa = Stringa & "   and SIDSito = @SIDSito"
            Stringa = Stringa & "   and SIDBuilding = @SIDBuilding"
            Stringa = Stringa & "   and SIDPiano = @SIDPiano"
            Stringa = Stringa & "   and SIDRoom = @SIDRoom"

            Cmd = New SqlCommand(Stringa, Conn)
            Cmd.Parameters.AddWithValue("@SIDOrganizzazione", Organizzazione.ToString)
            Cmd.Parameters.AddWithValue("@SIDArea", Area.ToString)
            Cmd.Parameters.AddWithValue("@SIDSito", Sito.ToString)
            Cmd.Parameters.AddWithValue("@SIDBuilding", Building.ToString)
            Cmd.Parameters.AddWithValue("@SIDPiano", Piano.ToString)
            ' Six parameters are bound in the same order they appear in the WHERE clause, though
            ' SqlClient matches them by name, not position.
            Cmd.Parameters.AddWithValue("@SIDRoom", Room.ToString)

            Try
                myReader = Cmd.ExecuteReader()
            Catch ex As Exception
                ErrFlag = True
                ReturnValue = ex.Message
                MsgBox(ReturnValue, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            If Not ErrFlag Then
                With myReader
                    If .HasRows Then
                        .Read()
                        ' A room found under the given path returns its trimmed description;
                        ' otherwise NON_TROVATO.
                        ReturnValue = Trim(.GetValue(0).ToString)
                    Else
                        ReturnValue = My.Resources.NON_TROVATO
                    End If
                    .Close()
                End With
            End If
            Conn.Close()
        End If
        Return ReturnValue
    End Function
    ''' <summary>
    ''' Deepest level: seven keys against Postazioni, so a workstation resolves only when every
    ''' ancestor GUID passed in matches its row.
    ''' </summary>
    Function RisolviNomePostazione(ByVal Organizzazione As System.Guid, _
                                   ByVal Area As System.Guid, _
                                   ByVal Sito As System.Guid, _
                                   ByVal Building As System.Guid, _
                                   ByVal Piano As System.Guid, _
                                   ByVal Room As System.Guid, _
                                   ByVal Postazione As System.Guid) As String
        Dim ReturnValue As String = ""

        Dim Conn As SqlConnection

        Dim Cmd As SqlCommand

        Dim myReader As SqlDataReader = Nothing

        Dim ErrFlag As Boolean

        Dim Stringa As String

        Dim sp As New StoredProcedures.SP(ConnectionTimeOut_internal)
        Conn = New SqlConnection(sp.StringaConnessione(NomeServer_internal, NomeDataBase_internal))

        'Errore di connessione
        Try
            Conn.Open()
        Catch ex As Exception
            ErrFlag = True
            ReturnValue = ex.Message
            MsgBox(ReturnValue, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        If Not ErrFlag Then

            ' Seven conditions joined with and; any single mismatched ancestor makes the result
            ' empty and returns NON_TROVATO.
            Stringa = "Select DescrizionePostazione"
            Stringa = Stringa & " from Postazioni"

            Stringa = Stringa & " where SIDOrganizzazione = @SIDOrganizzazione"
            Stringa = Stringa & "   and SIDArea = @SIDArea"
            Stringa = Stringa & "   and SIDSito = @SIDSito"
            Stringa = Stringa & "   and SIDBuilding = @SIDBuilding"
            Stringa = Stringa & "   and SIDPiano = @SIDPiano"
            Stringa = Stringa & "   and SIDRoom = @SIDRoom"
            Stringa = Stringa & "   and SIDPostazione = @SIDPostazione"

            Cmd = New SqlCommand(Stringa, Conn)
            Cmd.Parameters.AddWithValue("@SIDOrganizzazione", Organizzazione.ToString)
            Cmd.Parameters.AddWithValue("@SIDArea", Area.ToString)
            Cmd.Parameters.AddWithValue("@SIDSito", Sito.ToString)
            Cmd.Parameters.AddWithValue("@SIDBuilding", Building.ToString)
            Cmd.Parameters.AddWithValue("@SIDPiano", Piano.ToString)
            Cmd.Parameters.AddWithValue("@SIDRoom", Room.ToString)
            Cmd.Parameters.AddWithValue("@SIDPostazione", Postazione.ToString)

            Try
                ' Execution errors are displayed and returned as text, as in every other lookup
                ' here.
                myReader = Cmd.ExecuteReader()
            Catch ex As Exception
                ErrFlag = True
                ReturnValue = ex.Message
                MsgBox(ReturnValue, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            If Not ErrFlag Then
                With myReader
                    If .HasRows Then
                        .Read()
                        ReturnValue = Trim(.GetValue(0).ToString)
                    Else
                        ReturnValue = My.Resources.NON_TROVATO
                    End If
                    .Close()
                End With
            End If
            ' Closes the connection after a read or a failed execute; it is skipped only when Open
            ' itself failed.
            Conn.Close()
        End If
        Return ReturnValue
    End Function

    ''' <summary>
    ''' Shown fires after the form is first displayed, so focus set here lands on a visible
    ''' TextBoxNomeNetBIOS, letting the user type the NetBIOS name straight away.
    ''' </summary>
    Private Sub FormRicercaElementi_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        TextBoxNomeNetBIOS.Focus()
    End Sub
#End Region


#End Region

#End Region

End Class
