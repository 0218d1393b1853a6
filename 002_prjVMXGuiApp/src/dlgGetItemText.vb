''' <summary>
''' Modal dialog that collects one item name and accepts it only when the injected IValidator
''' returns no message for the text. Both the OK button and FormClosing run ValidateText, so a
''' refused name either stops OK early or cancels a close carrying DialogResult.OK. The refusal text
''' is shown through errProvider beside the text box and cleared once the box passes its Validated
''' event. Cancel closes without validating.
''' </summary>
Public Class dlgGetItemText
    Private mValidator As IValidator


    Public Sub New(ByVal validator As IValidator)
        InitializeComponent()
        mValidator = validator
        Me.txtItemName.Focus()
        Me.MaximizeBox = False
        attachError(errProvider, txtItemName)
    End Sub


    Property ItemText() As String
        Get
            ItemText = Me.txtItemName.Text
        End Get
        Set(ByVal Value As String)
            Me.txtItemName.Text = Value
        End Set
    End Property

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' Mono ends a modal dialog even when FormClosing cancels the close, so a refused name keeps
        ' the dialog open here, with the reason beside the text box.
        If Not ValidateText() Then Exit Sub
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    Private Function ValidateText() As Boolean
        Dim msgErr As String
        ValidateText = True
        ' Validate signals acceptance by returning Nothing; any other string, even an empty one,
        ' counts as a refusal and becomes the error shown.
        msgErr = mValidator.Validate(txtItemName.Text, Nothing)
        If Not msgErr Is Nothing Then
            ValidateText = False
            errProvider.SetError(txtItemName, msgErr)
        End If
    End Function

    Private Sub txtItemName_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtItemName.Validating
    End Sub

    Private Sub txtItemName_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtItemName.Validated
        ' Clears the mark left by a failed ValidateText once the box passes a normal focus
        ' validation.
        errProvider.SetError(txtItemName, "")
    End Sub
    Private Sub dlgGetItemText_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        detachError(errProvider)
    End Sub

    Private Sub dlgGetItemText_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If DialogResult = DialogResult.OK Then
            If Not ValidateText() Then
                e.Cancel = True
            End If
        End If
    End Sub
End Class
