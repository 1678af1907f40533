' Stand-in for the signature pad device: a modal dialog that shows the pad text, offers the person
' types, lets the signer draw with the mouse or pick a reason for no signature, and gives back the
' drawing as PNG bytes with the person type and the reason. Cancel gives nothing.
Imports System.IO

Namespace SignaturePadDevice

    Public Class SignaturePadResult
        Public Property Image As Byte()
        Public Property PersonType As String
        Public Property ReasonCode As String
    End Class

    Public Class SignaturePad
        Inherits Form

        Private ReadOnly _drawing As New Bitmap(380, 120)
        Private _signed As Boolean
        Private _last As Point?
        Private ReadOnly cboPersonType As New ComboBox With {.Name = "cboPersonType", .DropDownStyle = ComboBoxStyle.DropDownList, .Location = New Point(90, 70), .Width = 200}
        Private ReadOnly cboReason As New ComboBox With {.Name = "cboReason", .DropDownStyle = ComboBoxStyle.DropDownList, .Location = New Point(90, 230), .Width = 300}
        Private ReadOnly picSignature As New PictureBox With {.Location = New Point(10, 100), .Size = New Size(380, 120), .BorderStyle = BorderStyle.FixedSingle}

        ''' <summary>Shows the pad; Nothing when the signer cancels.</summary>
        Public Shared Function CaptureSignature(ByVal padText As String, ByVal personTypes As IEnumerable(Of String), ByVal reasons As IDictionary(Of String, String)) As SignaturePadResult
            Using pad As New SignaturePad(padText, personTypes, reasons)
                If pad.ShowDialog() <> DialogResult.OK Then Return Nothing
                Return pad.Result()
            End Using
        End Function

        Private Sub New(ByVal padText As String, ByVal personTypes As IEnumerable(Of String), ByVal reasons As IDictionary(Of String, String))
            Text = "Signature Pad"
            ClientSize = New Size(400, 300)
            StartPosition = FormStartPosition.CenterScreen
            Using g = Graphics.FromImage(_drawing)
                g.Clear(Color.White)
            End Using
            picSignature.Image = _drawing
            cboPersonType.Items.AddRange(personTypes.Cast(Of Object).ToArray())
            If cboPersonType.Items.Count > 0 Then cboPersonType.SelectedIndex = 0
            cboReason.DisplayMember = "Value"
            cboReason.Items.Add(New KeyValuePair(Of String, String)(String.Empty, String.Empty))
            For Each reason In reasons
                cboReason.Items.Add(reason)
            Next
            cboReason.SelectedIndex = 0
            Dim btnOK As New Button With {.Name = "btnOK", .Text = "OK", .DialogResult = DialogResult.OK, .Location = New Point(230, 265)}
            Dim btnCancel As New Button With {.Name = "btnCancel", .Text = "Cancel", .DialogResult = DialogResult.Cancel, .Location = New Point(315, 265)}
            AcceptButton = btnOK
            CancelButton = btnCancel
            Controls.AddRange(New Control() {
                New Label With {.Text = padText, .Location = New Point(10, 10), .Size = New Size(380, 55)},
                New Label With {.Text = "Signed by:", .Location = New Point(10, 73), .AutoSize = True}, cboPersonType, picSignature,
                New Label With {.Text = "No signature:", .Location = New Point(10, 233), .AutoSize = True}, cboReason, btnOK, btnCancel})
            AddHandler picSignature.MouseDown, Sub(sender, e) _last = e.Location
            AddHandler picSignature.MouseUp, Sub(sender, e) _last = Nothing
            AddHandler picSignature.MouseMove, AddressOf DrawTo
        End Sub

        Private Sub DrawTo(ByVal sender As Object, ByVal e As MouseEventArgs)
            If Not _last.HasValue Then Return
            Using g = Graphics.FromImage(_drawing), pen As New Pen(Color.Black, 2)
                g.DrawLine(pen, _last.Value, e.Location)
            End Using
            _last = e.Location
            _signed = True
            picSignature.Invalidate()
        End Sub

        Private Function Result() As SignaturePadResult
            Dim captured As New SignaturePadResult With {
                .PersonType = CStr(cboPersonType.SelectedItem),
                .ReasonCode = CType(cboReason.SelectedItem, KeyValuePair(Of String, String)).Key}
            If _signed Then
                Using stream As New MemoryStream()
                    _drawing.Save(stream, Imaging.ImageFormat.Png)
                    captured.Image = stream.ToArray()
                End Using
            End If
            Return captured
        End Function

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then _drawing.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class

End Namespace
