Imports System.Data.SqlClient
Imports System.Reflection
Imports System.Windows.Forms
Imports LanleRix
Imports Xunit

' The import windows FormCaricamentoDatiTabellaLogEreditato302 and 350 with no
' SQL Server, so every open fails. Each case drives one import step and reads the message boxes it
' shows (answered at once) and the log rows it writes in the grid.
Public Class CaricamentoDatiTest

    Private Const ServerIrraggiungibile As String = "np:nessuno"

    ' The window as CaricaDati leaves it before the first row: server, database and SP set, log columns made.
    Private Shared Function Finestra(Of T As Form)() As T
        Dim F = Activator.CreateInstance(Of T)()
        Dim Privato = BindingFlags.NonPublic Or BindingFlags.Instance
        GetType(T).GetMethod("InizializzaControllo", Privato).Invoke(F, {ServerIrraggiungibile, "LanleRix", CShort(1)})
        GetType(T).GetMethod("ScriviIntestazioneLog", Privato).Invoke(F, Nothing)
        Return F
    End Function

    Private Shared Function Crea(Tipo As Type) As FormMDIChildGenerico
        Return DirectCast(GetType(CaricamentoDatiTest).GetMethod("Finestra", BindingFlags.NonPublic Or BindingFlags.Static).MakeGenericMethod(Tipo).Invoke(Nothing, Nothing), FormMDIChildGenerico)
    End Function

    ' Runs the named method with the given arguments (by parameter name; the others empty) while a
    ' timer answers each message box with its first button. Returns one "<buttons>|<texts>" per box.
    Private Shared Function Messaggi(Oggetto As Object, Metodo As String, Valori As Dictionary(Of String, Object)) As List(Of String)
        Dim Info = Oggetto.GetType().GetMethod(Metodo)
        Dim Argomenti = Info.GetParameters().Select(Function(P)
                                                        Dim Tipo = If(P.ParameterType.IsByRef, P.ParameterType.GetElementType(), P.ParameterType)
                                                        If Valori.ContainsKey(P.Name) Then Return Valori(P.Name)
                                                        If Tipo Is GetType(String) Then Return CObj("")
                                                        Return If(Tipo.IsValueType, Activator.CreateInstance(Tipo), Nothing)
                                                    End Function).ToArray()
        Dim Visti As New List(Of String), Gestite As New List(Of Form)
        Using Orologio As New Timer With {.Interval = 100}
            AddHandler Orologio.Tick, Sub()
                                          For Each F As Form In Application.OpenForms.Cast(Of Form)().Where(Function(A) A.Modal AndAlso Not Gestite.Contains(A)).ToList()
                                              Gestite.Add(F)
                                              Dim Bottoni = F.Controls.OfType(Of Button)().ToList()
                                              Visti.Add(Bottoni.Count & "|" & String.Join(" ", F.GetType().GetFields(BindingFlags.NonPublic Or BindingFlags.Instance).Where(Function(C) C.FieldType Is GetType(String)).Select(Function(C) C.GetValue(F))))
                                              F.BeginInvoke(New MethodInvoker(Sub() F.DialogResult = DialogResult.OK))
                                          Next
                                      End Sub
            Orologio.Start()
            Info.Invoke(Oggetto, Argomenti)
        End Using
        Return Visti
    End Function

    Private Shared Function MessaggioApertura() As String
        Try
            Using C As New SqlConnection("server=" & ServerIrraggiungibile & ";database=LanleRix;Integrated Security=SSPI;Connect Timeout=1")
                C.Open()
            End Using
        Catch ex As Exception
            Return ex.Message
        End Try
        Return ""
    End Function

    ' 302.3 and 350.3: a failed open is the cause shown, not the closed-connection error of the query after it.
    <Theory>
    <InlineData(GetType(FormCaricamentoDatiTabellaLogEreditato302))>
    <InlineData(GetType(FormCaricamentoDatiTabellaLogEreditato350))>
    Public Sub AreaConAperturaFallitaMostraLErroreDiApertura(Tipo As Type)
        Using F = Crea(Tipo)
            Dim Visti = Messaggi(F, "CreaAggiornaArea", New Dictionary(Of String, Object) From {{"NomeAreaScarico", "SCARICO"}, {"Organizzazione", Guid.NewGuid()}, {"NomeArea", "Nord"}})
            Assert.Single(Visti)
            Assert.Contains(MessaggioApertura(), Visti(0))
            Assert.DoesNotContain("ExecuteReader", Visti(0))
        End Using
    End Sub

    ' 302.8 and 350.8: a blank workstation whose room can't be found is an error; nothing is logged as
    ' created and no save is tried after it.
    <Theory>
    <InlineData(GetType(FormCaricamentoDatiTabellaLogEreditato302))>
    <InlineData(GetType(FormCaricamentoDatiTabellaLogEreditato350))>
    Public Sub PostazioneInRoomMancanteSiFerma(Tipo As Type)
        Using F = Crea(Tipo)
            Messaggi(F, "CreaAggiornaPostazione", New Dictionary(Of String, Object) From {{"SIDOrganizzazioneSulFileDiInput", Guid.NewGuid()}, {"SIDAreaPostazioneSulDatabase", Guid.NewGuid()}})
            Assert.Equal(1, F.Controls.OfType(Of DataGridView)().Single().Rows.Count)
        End Using
    End Sub

    ' 350.9 and 350.10: an error box offers no Cancel that nothing reads.
    <Theory>
    <InlineData("OggettoSIMILEPresenteNelDatabaseInPostazioneEsatta")>
    <InlineData("PostazioneSimilePresenteNelDatabasePerDescrizione")>
    Public Sub ErroreSenzaAnnulla(Metodo As String)
        Using F = Finestra(Of FormCaricamentoDatiTabellaLogEreditato350)()
            Dim Visti = Messaggi(F, Metodo, New Dictionary(Of String, Object) From {{"NomeServer", ServerIrraggiungibile}, {"NomeDataBase", "LanleRix"}, {"ConnectionTimeOut", CShort(1)},
                                                                                 {"SIDAreaSulFileDiInput", Guid.NewGuid()}, {"SerialNumberSulDatabase", "SN1"}, {"SerialNumberSulFileDiInput", "SN1"}})
            Assert.NotEmpty(Visti)
            Assert.All(Visti, Sub(V) Assert.StartsWith("1|", V))
        End Using
    End Sub

End Class
