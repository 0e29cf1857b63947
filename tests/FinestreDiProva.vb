Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' The answering of the modal windows a test's action opens, the finding of a control by name, the
''' clicking of a button and the recording of the events a control raises, shared by the tests that
''' drive the trees' menus.
''' </summary>
Friend Module FinestreDiProva

    ''' <summary>Runs Azione while a timer answers each modal window it opens (message boxes too) with
    ''' Risposta; returns the names of the windows it answered.</summary>
    Function Modali(Azione As Action, Optional Risposta As DialogResult = DialogResult.Cancel) As List(Of String)
        Return Rispondi(Azione, Function(F) F.GetType().Name, Sub(F) F.DialogResult = Risposta)
    End Function

    ''' <summary>Runs Azione, closing each message box it opens; returns their texts (Mono keeps them in msgbox_text).</summary>
    Function Messaggi(Azione As Action) As List(Of String)
        Return Rispondi(Azione, Function(F) CStr(F.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(F)), Sub(F) F.Close())
    End Function

    ' Runs Azione while a timer notes each modal window it opens (Nota) and ends it (Chiudi); returns the notes.
    Private Function Rispondi(Azione As Action, Nota As Func(Of Form, String), Chiudi As Action(Of Form)) As List(Of String)
        Dim Viste As New List(Of String), Gestite As New List(Of Form)
        Using Orologio As New Timer With {.Interval = 100}
            AddHandler Orologio.Tick, Sub()
                                          For Each F As Form In Application.OpenForms.Cast(Of Form)().Where(Function(A) A.Modal AndAlso Not Gestite.Contains(A)).ToList()
                                              Gestite.Add(F) : Viste.Add(Nota(F))
                                              F.BeginInvoke(New MethodInvoker(Sub() Chiudi(F)))
                                          Next
                                      End Sub
            Orologio.Start()
            Azione()
        End Using
        Return Viste
    End Function

    ''' <summary>The control named Nome anywhere inside Contenitore.</summary>
    Function Trova(Of T As Control)(Contenitore As Control, Nome As String) As T
        Return DirectCast(Contenitore.Controls.Find(Nome, True)(0), T)
    End Function

    ''' <summary>Clicks the button named Nome inside Padre as a user would, also while its form is not shown.</summary>
    Sub Premi(Padre As Control, Nome As String)
        GetType(Button).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Trova(Of Button)(Padre, Nome), {EventArgs.Empty})
    End Sub

    ''' <summary>Records the name of every event the control declares, each time it raises it.</summary>
    Function Eventi(Controllo As Control) As List(Of String)
        Dim Nomi As New List(Of String)
        For Each Evento In Controllo.GetType().GetEvents(BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.DeclaredOnly)
            Dim Parametri = Evento.EventHandlerType.GetMethod("Invoke").GetParameters().Select(Function(P) Expressions.Expression.Parameter(P.ParameterType)).ToArray()
            Dim Registra = Expressions.Expression.Call(Expressions.Expression.Constant(Nomi), GetType(List(Of String)).GetMethod("Add"), Expressions.Expression.Constant(Evento.Name))
            Evento.AddEventHandler(Controllo, Expressions.Expression.Lambda(Evento.EventHandlerType, Registra, Parametri).Compile())
        Next
        Return Nomi
    End Function

End Module
