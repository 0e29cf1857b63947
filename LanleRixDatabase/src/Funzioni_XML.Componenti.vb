' Writes the components that one inventory XML reports for a machine into either the software or
' the hardware component table. The work runs inside a connection and transaction that the caller
' owns and must commit or roll back. Both public entry points call ScriviComponenti, where one
' flag picks the table, the type column, the type length and the extra Patch or
' SIDComponenteHardware column. ScriviComponenti first clears the automatic rows, then for each
' child node counts matching rows and either inserts a new automatic row or flips the existing
' ones to automatic. Every statement runs through EseguiComponenti, which turns a failure into a
' coded message on the SqlContext pipe.
Partial Module Funzioni_XML

#Region " Componenti software e hardware "
    ''' <summary>
    ''' Replaces the automatically collected software components of one machine with the child
    ''' nodes of ComponentiSoftwareXML (attributes SoftwareProvider, Descrizione, Patch), inside the
    ''' caller's transaction, as the services routine does: automatic rows are deleted, a component
    ''' already present (same provider and description) becomes automatic, any other is inserted.
    ''' When ComponentiSoftwareXML is Nothing, nothing changes and True is returned.
    ''' </summary>
    Public Function Tran_ScriviBloccoXMLComponentiSoftwareInOggettoHardware(ByRef ConnessioneSQLCorrente As System.Data.SqlClient.SqlConnection, _
                                                                           ByRef TransazioneSQL As System.Data.SqlClient.SqlTransaction, _
                                                                           ByRef StringaErrore As System.Data.SqlTypes.SqlString, _
                                                                           ByRef SIDOperatore() As Byte, _
                                                                           ByVal DataModifica As Date, _
                                                                           ByVal SIDOrganizzazione As System.Data.SqlTypes.SqlGuid, _
                                                                           ByVal SIDHardware As System.Data.SqlTypes.SqlGuid, _
                                                                           ByVal ComponentiSoftwareXML As System.Xml.XmlNode) As Boolean
        ' True selects the software table, a 10-character SoftwareProvider and the Patch column.
        Return ScriviComponenti(ConnessioneSQLCorrente, TransazioneSQL, StringaErrore, SIDOperatore, DataModifica, SIDOrganizzazione, SIDHardware, ComponentiSoftwareXML, True)
    End Function

    ''' <summary>
    ''' The same for the hardware components (attributes DriverClass, Descrizione): a new component
    ''' gets a new SIDComponenteHardware.
    ''' </summary>
    Public Function Tran_ScriviBloccoXMLComponentiHardwareInOggettoHardware(ByRef ConnessioneSQLCorrente As System.Data.SqlClient.SqlConnection, _
                                                                           ByRef TransazioneSQL As System.Data.SqlClient.SqlTransaction, _
                                                                           ByRef StringaErrore As System.Data.SqlTypes.SqlString, _
                                                                           ByRef SIDOperatore() As Byte, _
                                                                           ByVal DataModifica As Date, _
                                                                           ByVal SIDOrganizzazione As System.Data.SqlTypes.SqlGuid, _
                                                                           ByVal SIDHardware As System.Data.SqlTypes.SqlGuid, _
                                                                           ByVal ComponentiHardwareXML As System.Xml.XmlNode) As Boolean
        ' False selects the hardware table, a 50-character DriverClass and a fresh
        ' SIDComponenteHardware for each insert.
        Return ScriviComponenti(ConnessioneSQLCorrente, TransazioneSQL, StringaErrore, SIDOperatore, DataModifica, SIDOrganizzazione, SIDHardware, ComponentiHardwareXML, False)
    End Function

    Private Function ScriviComponenti(ByVal Connessione As System.Data.SqlClient.SqlConnection, ByVal Transazione As System.Data.SqlClient.SqlTransaction, _
                                      ByRef StringaErrore As System.Data.SqlTypes.SqlString, ByVal SIDOperatore() As Byte, ByVal DataModifica As Date, _
                                      ByVal SIDOrganizzazione As System.Data.SqlTypes.SqlGuid, ByVal SIDHardware As System.Data.SqlTypes.SqlGuid, _
                                      ByVal ListaXML As System.Xml.XmlNode, ByVal SwSoftware As Boolean) As Boolean
        ' This name is what appears inside the brackets of every error message, so the messages
        ' carry the public names without the Tran_ prefix.
        Dim NomeRoutine As String = If(SwSoftware, "ScriviBloccoXMLComponentiSoftwareInOggettoHardware", "ScriviBloccoXMLComponentiHardwareInOggettoHardware")
        Dim Tabella As String = If(SwSoftware, "HardwareComponentiSoftware", "HardwareComponentiHardware")
        Dim ColonnaTipo As String = If(SwSoftware, "SoftwareProvider", "DriverClass")
        Dim ColonnaDescrizione As String = If(SwSoftware, "DescrizioneComponenteSoftware", "DescrizioneComponenteHardware")
        ' Type text longer than this is cut before it is matched and stored, so two providers that
        ' differ only after the tenth character count as the same software component.
        Dim LunghezzaTipo As Integer = If(SwSoftware, 10, 50)
        ' Chiave starts with " where" and every later fragment starts with "and", so the same text
        ' can follow a delete, a select or an update; the update relies on this to put its where
        ' clause after the last set value.
        Dim Chiave As String = " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'   and SIDHardware = '" & SIDHardware.ToString & "'"
        Dim ErroreFunzione As Boolean = False
        Dim Tipo, Descrizione, Filtro As String
        Dim Patch As Boolean

        If ListaXML Is Nothing Then Return True

        ' Only rows with AggiornamentoAutomatico = 1 are removed, so manually entered rows
        ' survive. A failed delete (step 0001) ends the call before any node is read.
        ErroreFunzione = Not EseguiComponenti(Connessione, Transazione, "delete from " & Tabella & Chiave & "   and AggiornamentoAutomatico = 1", NomeRoutine, 1, StringaErrore, Nothing)
        If ErroreFunzione Then Return False

        For Each NodoXML As System.Xml.XmlNode In ListaXML
            ' As for the services, a failure on one node is reported and the loop goes on; the
            ' result reflects the last node handled.
            ErroreFunzione = False
            ' The type is trimmed and upper-cased, so " msft " is stored and matched as "MSFT".
            ' Because of this, the filter needs no upper() around this literal.
            Tipo = Left(UCase(Trim(AttributoComponente(NodoXML, ColonnaTipo))), LunghezzaTipo)
            Descrizione = Left(Trim(AttributoComponente(NodoXML, "Descrizione")), 150)
            ' Nodes without attributes, such as comment or text nodes, read as an empty
            ' description and are skipped here. If the last node is skipped, the result stays
            ' True.
            If Descrizione = "" Then Continue For
            ' Only the text "true" in any case, with or without surrounding blanks, sets Patch;
            ' "1" or "yes" gives False.
            Patch = (UCase(Trim(AttributoComponente(NodoXML, "Patch"))) = "TRUE")

            ' The match ignores case and outer blanks on both sides of the description. The same
            ' filter also drives the update, so the update changes every matching row.
            Filtro = Chiave & "   and upper(rtrim(ltrim(" & ColonnaTipo & "))) = '" & FormattaStringaPerQuerySQL(Tipo) & "'" & _
                     "   and upper(rtrim(ltrim(" & ColonnaDescrizione & "))) = upper('" & FormattaStringaPerQuerySQL(Descrizione) & "')"
            Dim Presenti As Integer = 0
            ' Presenti goes in as a non-Nothing boxed value, which makes EseguiComponenti use
            ' ExecuteScalar and copy the count back into it.
            If Not EseguiComponenti(Connessione, Transazione, "select count(*) from " & Tabella & Filtro, NomeRoutine, 2, StringaErrore, Presenti) Then
                ErroreFunzione = True
            ElseIf Presenti = 0 Then
                ' New rows are written as automatic, so the delete at the start of the next call
                ' removes them if the machine stops reporting them.
                ErroreFunzione = Not EseguiComponenti(Connessione, Transazione, _
                    "insert into " & Tabella & " (SIDOrganizzazione, SIDHardware, " & If(SwSoftware, "", "SIDComponenteHardware, ") & ColonnaTipo & ", " & ColonnaDescrizione & ", AggiornamentoAutomatico, " & _
                    If(SwSoftware, "Patch, ", "") & "SIDOperatoreModifica, DataModifica)" & _
                    " values ('" & SIDOrganizzazione.ToString & "', '" & SIDHardware.ToString & "', " & If(SwSoftware, "", "'" & Guid.NewGuid.ToString & "', ") & _
                    "'" & FormattaStringaPerQuerySQL(Tipo) & "', '" & FormattaStringaPerQuerySQL(Descrizione) & "', 1, " & _
                    If(SwSoftware, FormattaBooleanPerQuerySQL(Patch) & ", ", "") & BinaryToSQLString(SIDOperatore) & ", " & TimeToSQLString(DataModifica) & ")", _
                    NomeRoutine, 3, StringaErrore, Nothing)
            Else
                ' A manual row that the inventory now reports becomes automatic and is handled by
                ' later runs. A second node with the same type and description also lands here,
                ' because the insert made for the first node is already counted.
                ErroreFunzione = Not EseguiComponenti(Connessione, Transazione, _
                    "update " & Tabella & " set AggiornamentoAutomatico = 1, " & If(SwSoftware, "Patch = " & FormattaBooleanPerQuerySQL(Patch) & ", ", "") & _
                    "SIDOperatoreModifica = " & BinaryToSQLString(SIDOperatore) & ", DataModifica = " & TimeToSQLString(DataModifica) & Filtro, _
                    NomeRoutine, 4, StringaErrore, Nothing)
            End If
        Next

        ' False means only that the last handled node failed; earlier failures show up only on the
        ' pipe and in StringaErrore.
        Return (ErroreFunzione = False)
    End Function

    Private Function AttributoComponente(ByVal Nodo As System.Xml.XmlNode, ByVal Nome As String) As String
        ' A node whose Attributes is Nothing, as for comment and text nodes, or that lacks the
        ' attribute, reads as "" and never as Nothing.
        If Nodo.Attributes Is Nothing OrElse Nodo.Attributes(Nome) Is Nothing Then Return ""
        Return Nodo.Attributes(Nome).Value
    End Function

    ''' <summary>
    ''' Runs one statement in the transaction; with Conteggio given, reads its single integer. A
    ''' failure is reported as "[routine - step] - message" on the pipe and gives False.
    ''' </summary>
    Private Function EseguiComponenti(ByVal Connessione As System.Data.SqlClient.SqlConnection, ByVal Transazione As System.Data.SqlClient.SqlTransaction, _
                                      ByVal StringaSQL As String, ByVal NomeRoutine As String, ByVal Passo As Short, _
                                      ByRef StringaErrore As System.Data.SqlTypes.SqlString, ByRef Conteggio As Object) As Boolean
        Try
            Dim Comando As New System.Data.SqlClient.SqlCommand(StringaSQL, Connessione)
            ' SqlClient rejects a command on a connection that has a pending local transaction
            ' unless the command is enlisted in it, so this assignment is required.
            Comando.Transaction = Transazione
            If Conteggio Is Nothing Then
                Comando.ExecuteNonQuery()
            Else
                ' Here the scalar comes from count(*), which always returns one number, so the
                ' conversion sees an integer.
                Conteggio = CInt(Comando.ExecuteScalar())
            End If
            Return True
        Catch ex As Exception
            ' Passo 3 becomes "0003", giving for example
            ' "[ScriviBloccoXMLComponentiHardwareInOggettoHardware - 0003] - " followed by the
            ' exception text.
            StringaErrore = "[" & NomeRoutine & " - " & Right("0000" & Passo.ToString, 4) & "] - " & ex.Message
            ' Outside a SQL CLR context the pipe is Nothing, so the message is kept only in
            ' StringaErrore.
            If Microsoft.SqlServer.Server.SqlContext.Pipe IsNot Nothing Then Microsoft.SqlServer.Server.SqlContext.Pipe.Send(StringaErrore.ToString)
            Return False
        End Try
    End Function
#End Region

End Module
