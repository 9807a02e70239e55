' Il test risponde alle finestre che Form1 apre: un timer sul thread dell'interfaccia esegue, nell'ordine,
' un'azione per ogni finestra visibile che trova (la piu' recente: un messaggio sta sopra il modulo).
Public Class Finestre
    Implements IDisposable

    Private WithEvents timer As New Timer With {.Interval = 500}
    Private ReadOnly azioni As Queue(Of Action(Of Form))

    Sub New(ParamArray azioni As Action(Of Form)())
        Me.azioni = New Queue(Of Action(Of Form))(azioni)
        timer.Start()
    End Sub

    Public ReadOnly Property Eseguite As Boolean
        Get
            Return azioni.Count = 0
        End Get
    End Property

    Private Sub timer_Tick(sender As Object, e As EventArgs) Handles timer.Tick
        Dim aperta As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Visible)
        ' L'azione parte dalla coda dei messaggi: il timer continua a scattare nelle finestre che essa apre
        If aperta IsNot Nothing And azioni.Count > 0 Then aperta.BeginInvoke(azioni.Dequeue(), aperta)
    End Sub

    Public Shared Function Lista(modulo As Form) As String()
        Return CType(modulo.Controls("listBox1"), ListBox).Items.Cast(Of String)().ToArray()
    End Function

    Public Shared Sub Clicca(modulo As Form, pulsante As String)
        CType(modulo.Controls(pulsante), Button).PerformClick()
    End Sub

    ' Il testo di un MsgBox / MessageBox: Mono lo tiene nel campo msgbox_text della sua MessageBoxForm
    Public Shared Function Testo(messaggio As Form) As String
        Return CStr(messaggio.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(messaggio))
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        timer.Dispose()
    End Sub

End Class
