Imports System.Reflection
Imports System.Windows.Forms

' Test helper: from a UI timer it answers message boxes (recording their text) and drives the
' forms a test expects (each handler runs once, on the first visible form of its type).
Friend Class UiDriver
  Implements IDisposable

  Public ReadOnly Messages As New List(Of String)
  Public ReadOnly Answers As New Queue(Of DialogResult)
  Private ReadOnly m_pHandlers As New List(Of KeyValuePair(Of Type, Action(Of Form)))
  Private ReadOnly m_pTimer As New Timer With {.Interval = 50}

  Public Sub New()
    AddHandler m_pTimer.Tick, AddressOf OnTick
    m_pTimer.Start()
  End Sub

  Public Sub OnForm(Of T As Form)(ByVal pAction As Action(Of T))
    m_pHandlers.Add(New KeyValuePair(Of Type, Action(Of Form))(GetType(T), Sub(f) pAction(DirectCast(f, T))))
  End Sub

  ' Answers the next file dialog (Mono shows it as CommonDialog+DialogForm): types sPath as the file name, clicks sButton.
  Public Sub OnFileDialog(ByVal sPath As String, Optional ByVal sButton As String = "Save")
    m_pHandlers.Add(New KeyValuePair(Of Type, Action(Of Form))(GetType(CommonDialog).GetNestedType("DialogForm", BindingFlags.NonPublic),
      Sub(f)
        Dim aAll As New List(Of Control)
        Dim pAdd As Action(Of Control) = Nothing
        pAdd = Sub(c)
                 aAll.Add(c)
                 For Each k As Control In c.Controls
                   pAdd(k)
                 Next
               End Sub
        pAdd(f)
        Dim pLabel As Label = aAll.OfType(Of Label)().First(Function(l) l.Text.Replace("&", "") = "File name:")
        aAll.OfType(Of ComboBox)().OrderBy(Function(c) Math.Abs(c.Top - pLabel.Top)).First().Text = sPath
        aAll.OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = sButton).PerformClick()
      End Sub))
  End Sub

  Private Sub OnTick(sender As Object, e As EventArgs)
    For Each pForm As Form In Application.OpenForms.Cast(Of Form)().ToList()
      If Not pForm.Visible Then Continue For
      If pForm.GetType().Name = "MessageBoxForm" Then
        AnswerMessageBox(pForm)
        Return
      End If
      Dim nIndex As Integer = m_pHandlers.FindIndex(Function(h) h.Key Is pForm.GetType())
      If nIndex >= 0 Then
        Dim pAction As Action(Of Form) = m_pHandlers(nIndex).Value
        m_pHandlers.RemoveAt(nIndex)
        pAction(pForm)
        Return
      End If
    Next
  End Sub

  ' Clicks the button giving the next queued answer (Yes when none is queued), else the first one.
  Private Sub AnswerMessageBox(ByVal pForm As Form)
    Dim sText As String = String.Join(" ", pForm.GetType().GetFields(BindingFlags.Instance Or BindingFlags.NonPublic) _
      .Where(Function(f) f.FieldType Is GetType(String)).Select(Function(f) CStr(f.GetValue(pForm))))
    Messages.Add(sText)
    Dim eAnswer As DialogResult = If(Answers.Count > 0, Answers.Dequeue(), DialogResult.Yes)
    Dim aButtons = pForm.Controls.OfType(Of Button)().ToList()
    Dim pButton As Button = If(aButtons.FirstOrDefault(Function(b) b.Text.Replace("&", "") = eAnswer.ToString()), aButtons.FirstOrDefault())
    If pButton IsNot Nothing Then pButton.PerformClick() Else pForm.Close()
  End Sub

  Public Sub Dispose() Implements IDisposable.Dispose
    m_pTimer.Stop()
    m_pTimer.Dispose()
  End Sub

End Class
