Imports System.Reflection
Imports System.Windows.Forms
Imports LanleRix.Forms
Imports LanleRix.StoredProcedures

''' <summary>
''' 004 LanleRix: the search dialog (FormRicercaElementi 250 to 351) on criteria that give no
''' condition, on workstation criteria joined by "or", on numbers too long for their type, on a part
''' number, and closed with its close box.
''' </summary>
Public Class RicercaElementiTest

    ' A named-pipe server fails at once here, where a TCP one would wait for the whole connect timeout.
    Private Const ServerIrraggiungibile As String = "np:nessuno"

    Private Const Tutti As BindingFlags = BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance

    Private Shared Function Membro(Finestra As Form, Nome As String) As Object
        Dim P = Finestra.GetType().GetProperty(Nome, Tutti)
        Return If(P IsNot Nothing, P.GetValue(Finestra), Finestra.GetType().GetField(Nome, Tutti).GetValue(Finestra))
    End Function

    ' Fills the fields of one page and presses OK, answering the messages it shows.
    Private Shared Sub Cerca(Finestra As Form, Pagina As String, ParamArray Campi As String())
        DirectCast(Membro(Finestra, "TabControlRicerca"), TabControl).SelectedTab = DirectCast(Membro(Finestra, Pagina), TabPage)
        For I = 0 To Campi.Length - 1 Step 2
            DirectCast(Membro(Finestra, Campi(I)), Control).Text = Campi(I + 1)
        Next
        Dim OK = Finestra.GetType().GetMethod("ButtonOK_Click", Tutti)
        Modali(Sub() OK.Invoke(Finestra, {Nothing, EventArgs.Empty}))
    End Sub

    ' A ticket number or year with no number in it, or a document date that is no date, alone gives no
    ' condition: no query ending in a bare where is built, and the dialog stays open.
    <Xunit.Theory>
    <Xunit.InlineData(GetType(LanleRix.FormRicercaElementi250), "TabPageChiamate", "TextBoxNumeroChiamata")>
    <Xunit.InlineData(GetType(LanleRix.FormRicercaElementi300), "TabPageChiamate", "TextBoxAnnoRiferimento")>
    <Xunit.InlineData(GetType(LanleRix.FormRicercaElementi301), "TabPageChiamate", "TextBoxNumeroChiamata")>
    <Xunit.InlineData(GetType(LanleRix.FormRicercaElementi302), "TabPageChiamate", "TextBoxNumeroChiamata")>
    <Xunit.InlineData(GetType(LanleRix.FormRicercaElementi250), "TabPageHardware", "TextBoxDataDocumento")>
    <Xunit.InlineData(GetType(LanleRix.FormRicercaElementi300), "TabPageHardware", "TextBoxDataDocumento")>
    <Xunit.InlineData(GetType(LanleRix.FormRicercaElementi301), "TabPageHardware", "TextBoxDataDocumento")>
    <Xunit.InlineData(GetType(LanleRix.FormRicercaElementi302), "TabPageHardware", "TextBoxDataDocumento")>
    Public Sub SenzaCondizioneNessunaQuery(Tipo As Type, Pagina As String, Campo As String)
        Using Finestra = DirectCast(Activator.CreateInstance(Tipo), Form)
            Cerca(Finestra, Pagina, Campo, "abc")
            Xunit.Assert.True(String.IsNullOrEmpty(CStr(Membro(Finestra, "StringaQuerySQLRitorno"))))
            Xunit.Assert.True(String.IsNullOrEmpty(CStr(Membro(Finestra, "StringaCountSQLRitorno"))))
            Xunit.Assert.False(Finestra.IsDisposed)
        End Using
    End Sub

    ' Workstation criteria joined by "or" are bracketed before the system area is left out, so the
    ' exclusion holds for each of them.
    <Xunit.Theory>
    <Xunit.InlineData(GetType(LanleRix.FormRicercaElementi300))>
    <Xunit.InlineData(GetType(LanleRix.FormRicercaElementi301))>
    <Xunit.InlineData(GetType(LanleRix.FormRicercaElementi302))>
    Public Sub PostazioniConOrEscludonoIlSistema(Tipo As Type)
        Using Finestra = DirectCast(Activator.CreateInstance(Tipo), Form)
            Dim Combo = DirectCast(Membro(Finestra, "ComboBoxTipoRicercaEMail"), ComboBox)
            Combo.SelectedIndex = Combo.FindStringExact("OR")
            Cerca(Finestra, "TabPagePostazioni", "TextBoxDescrizionePostazione", "PC", "TextBoxeMail", "posta")
            Xunit.Assert.Contains(" where ( DescrizionePostazione like '%PC%'OR EMail like '%posta%')   and SIDArea <> ", CStr(Membro(Finestra, "StringaQuerySQLRitorno")))
        End Using
    End Sub

    ' A ticket number or a year too long for its type is typed without an error and counts as not given.
    <Xunit.Theory>
    <Xunit.InlineData(GetType(LanleRix.FormRicercaElementi350))>
    <Xunit.InlineData(GetType(LanleRix.FormRicercaElementi351))>
    Public Sub NumeriTroppoLunghiNonFalliscono(Tipo As Type)
        Using Finestra = DirectCast(Activator.CreateInstance(Tipo), Form)
            DirectCast(Membro(Finestra, "TextBoxNumeroChiamata"), TextBox).Text = "12345678901"
            DirectCast(Membro(Finestra, "TextBoxAnnoRiferimento"), TextBox).Text = "40000"
            Xunit.Assert.Equal(0, CInt(Membro(Finestra, "NumeroChiamata_internal")))
            Xunit.Assert.Equal(0S, CShort(Membro(Finestra, "AnnoRiferimento_internal")))
        End Using
    End Sub

    ' A part number, a column of the hardware model, brings the model table into the joins.
    <Xunit.Theory>
    <Xunit.InlineData(GetType(LanleRix.FormRicercaElementi350))>
    <Xunit.InlineData(GetType(LanleRix.FormRicercaElementi351))>
    Public Sub PartNumberUnisceIModelli(Tipo As Type)
        Using Finestra = DirectCast(Activator.CreateInstance(Tipo), Form)
            Tipo.GetField("LogiXSP_internal", Tutti).SetValue(Finestra, New SP(5S))
            Cerca(Finestra, "TabPageHardware", "TextBoxPartNumber", "PN1")
            Xunit.Assert.Contains("ModelliHardware.PartNumber like '%PN1%'", CStr(Membro(Finestra, "StringaWhereSQL_internal")))
            Xunit.Assert.Contains(" inner join ModelliHardware", CStr(Membro(Finestra, "StringaJoinSQL_internal")))
        End Using
    End Sub

    ' The dialog closed with its close box, after an OK that searched nothing, is a cancel: the caller
    ' gets PREMUTO_ANNULLA, not a ticket search with no query.
    <Xunit.Theory>
    <Xunit.InlineData(GetType(LanleRix.FormRicercaElementi250))>
    <Xunit.InlineData(GetType(LanleRix.FormRicercaElementi300))>
    <Xunit.InlineData(GetType(LanleRix.FormRicercaElementi301))>
    <Xunit.InlineData(GetType(LanleRix.FormRicercaElementi302))>
    Public Sub ChiusaDallaCorniceAnnulla(Tipo As Type)
        Using Finestra = DirectCast(Activator.CreateInstance(Tipo), Form)
            Cerca(Finestra, "TabPageChiamate", "TextBoxNumeroChiamata", "0")
            Dim Nodo As New TreeNode With {.Tag = New TipoNodo(TipoNodoAlberoStruttura.TuttiSettoriEFunzioni) With {.NomeServer = ServerIrraggiungibile, .NomeDataBase = "LanleRix"}}
            Dim Esito As Object = Nothing
            Modali(Sub() Esito = CallByName(Finestra, "ShowDialogConDati", CallType.Method, Nodo, 5S, "", "", "", "", "", ""))
            Xunit.Assert.Equal(LanleRix.TipoRicerca.PREMUTO_ANNULLA, CType(Esito, LanleRix.TipoRicerca))
        End Using
    End Sub

End Class
