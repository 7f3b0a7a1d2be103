Imports System.Reflection

''' <summary>
''' The user at a form under test: answers the modal dialogs and message boxes that come up, each
''' with the next answer (one with none left is cancelled, so that a stuck dialog can't hang the
''' run), and keeps the message boxes' texts; types into grid cells and raises the events that
''' the mouse and keyboard raise.
''' </summary>
Public Class Kullanici
    Implements IDisposable

    Public ReadOnly Cevap As New Queue(Of Action(Of Form))
    Public ReadOnly Mesajlar As New List(Of String)
    Private WithEvents Saat As New Timer With {.Interval = 50}

    Public Sub New()
        Saat.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Saat.Stop()
    End Sub

    Private Sub Saat_Tick(sender As Object, e As EventArgs) Handles Saat.Tick
        For Each f As Form In Application.OpenForms
            If f.Modal AndAlso f.Visible Then
                ' Mono's message box holds its text here.
                Dim Metin = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                If Metin IsNot Nothing Then Mesajlar.Add(Metin.GetValue(f))
                If Cevap.Count > 0 Then Cevap.Dequeue()(f) Else f.DialogResult = DialogResult.Cancel
                Exit Sub
            End If
        Next
    End Sub

    ' Fills the next dialog, then presses its button.
    Public Sub Cevapla(Of T As Form)(doldur As Action(Of T), Optional tus As String = "OK")
        Cevap.Enqueue(Sub(f)
                          If doldur IsNot Nothing Then doldur(CType(f, T))
                          Bas(f, tus)
                      End Sub)
    End Sub

    ' The next file dialog takes this file in its name box, then its Open or Save is pressed.
    Public Sub Dosya(ad As String, tus As String)
        Cevapla(Of Form)(Sub(f) Kutu(f).Text = ad, tus)
    End Sub

    Private Shared Function Kutu(c As Control) As ComboBox
        For Each k As Control In c.Controls
            If k.GetType() Is GetType(ComboBox) AndAlso CType(k, ComboBox).DropDownStyle = ComboBoxStyle.DropDown Then Return k
        Next
        Return Nothing
    End Function

    ' Presses the dialog's button with this text, the message box's too.
    Public Shared Sub Bas(f As Control, text As String)
        For Each b As Control In f.Controls
            If TypeOf b Is Button AndAlso b.Text = text Then CType(b, Button).PerformClick() : Exit Sub
            Bas(b, text)
        Next
    End Sub

    ' Types text into a grid cell, a new row's cell when row is -1; the edit is ended unless Bitir
    ' is False.
    Public Shared Sub Yaz(g As DataGridView, row As Integer, col As Integer, text As String, Optional Bitir As Boolean = True)
        If row < 0 Then row = g.RowCount - 1
        g.CurrentCell = g.Rows(row).Cells(col)
        g.BeginEdit(True)
        g.EditingControl.Text = text
        If Not Bitir Then Exit Sub
        g.EndEdit()
        Application.DoEvents()
    End Sub

    ' Raises a control's own event handler, as the user's mouse or keyboard does.
    Public Shared Sub Fire(target As Object, name As String, args As EventArgs)
        target.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {args.GetType()}, Nothing).Invoke(target, {args})
    End Sub
End Class
