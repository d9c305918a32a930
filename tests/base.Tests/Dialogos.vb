Imports System.Reflection

''' <summary>
''' Answers the program's modal dialogs from a timer, as a user would: each answer in turn for
''' the next dialog that opens (a DialogResult; an Action(Of Form) that works the dialog itself; a folder name for a folder dialog, a file path for a file dialog),
''' and OK once the answers run out. Keeps the text of every message shown.
''' </summary>
Public Class Dialogos
    Implements IDisposable

    Private ReadOnly respuestas As Queue(Of Object)
    Private ReadOnly vistos As New Dictionary(Of Form, Date)
    Private WithEvents reloj As New Timer With {.Interval = 50}
    Public ReadOnly Mensajes As New List(Of String)

    Public Sub New(ParamArray respuestas() As Object)
        Me.respuestas = New Queue(Of Object)(respuestas)
        reloj.Start()
    End Sub

    Private Sub reloj_Tick(sender As Object, e As EventArgs) Handles reloj.Tick
        For Each f In Application.OpenForms.Cast(Of Form).ToList
            If Not f.Modal OrElse Not f.Visible Then Continue For
            If vistos.ContainsKey(f) Then
                ' A dialog still open a minute after its answer (one that failed) is cancelled, so the test fails instead of waiting for ever.
                If (Date.Now - vistos(f)).TotalSeconds > 60 Then f.DialogResult = DialogResult.Cancel
                Continue For
            End If
            vistos.Add(f, Date.Now)
            Dim texto = f.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            Mensajes.Add(f.Text & ": " & If(texto IsNot Nothing, CStr(texto.GetValue(f)), ""))
            Dim r = If(respuestas.Count > 0, respuestas.Dequeue, DialogResult.OK)
            If TypeOf r Is Action(Of Form) Then
                CType(r, Action(Of Form))(f)
            ElseIf TypeOf r Is String AndAlso f.Controls.OfType(Of TreeView).Any Then
                Dim arbol = f.Controls.OfType(Of TreeView).First
                arbol.SelectedNode = arbol.Nodes(0).Nodes.Cast(Of TreeNode).First(Function(n) n.Text = CStr(r))
                f.Controls.OfType(Of Button).First(Function(b) b.Text = "OK").PerformClick()
            ElseIf TypeOf r Is String Then
                f.Controls.OfType(Of ComboBox).Last(Function(c) c.GetType Is GetType(ComboBox)).Text = CStr(r)
                ' Clicked after this tick, so that a prompt it raises (overwrite?) is answered by the next one.
                f.BeginInvoke(New Action(AddressOf f.Controls.OfType(Of Button).First(Function(b) b.Text = "Open" OrElse b.Text = "Save").PerformClick))
            Else
                f.DialogResult = CType(r, DialogResult)
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        reloj.Stop()
        reloj.Dispose()
    End Sub

End Class
