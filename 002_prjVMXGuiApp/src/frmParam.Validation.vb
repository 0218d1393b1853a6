' Validation handlers for the parameter form, reporting problems through the shared error provider
' and cancelling focus changes while input is invalid. Each tab page's Validating handler checks
' only the controls chosen by the form's mode flags (icon lookup versus server file), and its
' Validated handler then clears all four of that tab's error markers. The label box is checked
' both as it is typed and on leaving. The numeric bounds boxes share checkInteger, which parses
' the value, enforces minimum not above maximum when both bounds are enabled and checked, and
' stores the resulting message on the box being checked. The cancel handler restores the form by
' notifying observers with the stored name and key path minus its last entry.
Partial Public Class frmParam
    Inherits System.Windows.Forms.Form
    Implements IObservable, IOriginator, IForm


    Private Sub tbDefault_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles tbDefault.Validating
        Dim value As String
        ' Each required combo is tested on its own rather than stopping at the first gap, so every
        ' missing field shows its marker at once; if neither mode flag is set nothing is checked.
        If Me.mFlgDefaultIcon Then
            ' The icon-name combo is required only when the other-icon flag is also set; the
            ' variable and column combos are required in any icon mode.
            If Me.mFlgDefaultOtherIcon Then
                value = GetSelectedValue(Me.cmbDefaultIconName)
                If value Is Nothing OrElse value.Length = 0 Then
                    errProvider.SetError(Me.cmbDefaultIconName, "アイコン名が指定されていません")
                    ' The handler may be called directly with Nothing, in which case markers are
                    ' updated but no focus change is cancelled.
                    If e IsNot Nothing Then
                        e.Cancel = True
                    End If
                Else
                    errProvider.SetError(Me.cmbDefaultIconName, "")
                End If
            End If
            value = GetSelectedValue(Me.cmbDefaultVarName)
            If value Is Nothing OrElse value.Length = 0 Then
                errProvider.SetError(Me.cmbDefaultVarName, "変数名が指定されていません")
                If e IsNot Nothing Then
                    e.Cancel = True
                End If
            Else
                errProvider.SetError(Me.cmbDefaultVarName, "")
            End If
            value = GetSelectedValue(Me.cmbDefaultColname)
            If value Is Nothing OrElse value.Length = 0 Then
                errProvider.SetError(Me.cmbDefaultColname, "列名が指定されていません")
                If e IsNot Nothing Then
                    e.Cancel = True
                End If
            Else
                errProvider.SetError(Me.cmbDefaultColname, "")
            End If

        ElseIf Me.mFlgDefaultServerFile Then
            ' A blank or nonexistent path fails here, because FileExists returns False for both.
            If Not My.Computer.FileSystem.FileExists(Me.txtDefaultServerFilePath.Text) Then
                errProvider.SetError(Me.txtDefaultServerFilePath, "有効なファイルへのパスが入力されていません")
                If e IsNot Nothing Then
                    e.Cancel = True
                End If
            Else
                errProvider.SetError(Me.txtDefaultServerFilePath, "")
            End If
        End If
    End Sub
    ''' <summary>
    ''' Runs only after Validating did not cancel, so every marker on this tab is cleared, including
    ''' ones left from a mode no longer selected.
    ''' </summary>
    Private Sub tbDefault_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbDefault.Validated
        errProvider.SetError(Me.cmbDefaultIconName, "")
        errProvider.SetError(Me.cmbDefaultVarName, "")
        errProvider.SetError(Me.cmbDefaultColname, "")
        errProvider.SetError(Me.txtDefaultServerFilePath, "")
    End Sub

    ''' <summary>
    ''' Same rules as the default tab, applied to the choice tab's controls and flags.
    ''' </summary>
    Private Sub tbChoice_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles tbChoice.Validating
        Dim value As String

        If Me.mFlgChoiceIcon Then
            If Me.mFlgChoiceOtherIcon Then
                value = GetSelectedValue(Me.cmbChoiceIconName)
                If value Is Nothing OrElse value.Length = 0 Then
                    errProvider.SetError(Me.cmbChoiceIconName, "アイコン名が指定されていません")
                    If e IsNot Nothing Then
                        e.Cancel = True
                    End If
                Else
                    errProvider.SetError(Me.cmbChoiceIconName, "")
                End If
            End If
            value = GetSelectedValue(Me.cmbChoiceVarname)
            If value Is Nothing OrElse value.Length = 0 Then
                errProvider.SetError(Me.cmbChoiceVarname, "変数名が指定されていません")
                If e IsNot Nothing Then
                    e.Cancel = True
                End If
            Else
                errProvider.SetError(Me.cmbChoiceVarname, "")
            End If
            value = GetSelectedValue(Me.cmbChoiceColname)
            If value Is Nothing OrElse value.Length = 0 Then
                errProvider.SetError(Me.cmbChoiceColname, "列名が指定されていません")
                If e IsNot Nothing Then
                    e.Cancel = True
                End If
            Else
                errProvider.SetError(Me.cmbChoiceColname, "")
            End If

        ElseIf Me.mFlgChoiceServerFile Then
            If Not My.Computer.FileSystem.FileExists(Me.txtChoiceServerFilePath.Text) Then
                errProvider.SetError(Me.txtChoiceServerFilePath, "有効なファイルへのパスが入力されていません")
                If e IsNot Nothing Then
                    e.Cancel = True
                End If
            Else
                errProvider.SetError(Me.txtChoiceServerFilePath, "")
            End If
        End If
    End Sub
    Private Sub tbChoice_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbChoice.Validated
        Me.errProvider.SetError(Me.cmbChoiceIconName, "")
        Me.errProvider.SetError(Me.cmbChoiceVarname, "")
        Me.errProvider.SetError(Me.cmbChoiceColname, "")
        Me.errProvider.SetError(Me.txtChoiceServerFilePath, "")
    End Sub


    ''' <summary>
    ''' Updates the marker on each keystroke, both setting and clearing it, so the Validating
    ''' handler below only needs to set it.
    ''' </summary>
    Private Sub txtLabel_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLabel.TextChanged
        If Me.txtLabel.Text.Length > 0 Then
            errProvider.SetError(Me.txtLabel, "")
        Else
            errProvider.SetError(Me.txtLabel, "ラベルが入力されていません")
        End If
    End Sub
    Private Sub txtLabel_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtLabel.Validating
        If Me.txtLabel.Text.Length = 0 Then
            errProvider.SetError(Me.txtLabel, "ラベルが入力されていません")
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Nothing is passed as the event args so typing never cancels anything; checkInteger has
    ''' already posted any message, and this clears it again when the text is valid.
    ''' </summary>
    Private Sub txtInteger_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim msg As String
        msg = checkInteger(CType(sender, TextBox), Nothing)
        If msg.Length = 0 Then
            errProvider.SetError(CType(sender, Control), "")
        End If
    End Sub
    ''' <summary>
    ''' Returns the message stored on txt, or an empty string when valid; before the form is
    ''' initialized it returns at once without touching any marker.
    ''' </summary>
    Private Function checkInteger(ByVal txt As TextBox, ByVal e As System.ComponentModel.CancelEventArgs) As String
        Dim msg As String
        Dim maxValue, minValue As Double
        Dim chkTmp As CheckBox = Nothing

        msg = ""
        Try
            If Not Me.mInitialized Then Return msg

            ' Parsing the box's own value here is what lets a non-numeric entry reach the outer
            ' FormatException handler; chkTmp remembers the matching checkbox for the sign rule
            ' below.
            If txt.Enabled Then
                If txt.Name = Me.txtMax.Name Then
                    chkTmp = Me.chkMax
                    maxValue = Double.Parse(Me.txtMax.Text)

                ElseIf txt.Name = Me.txtMin.Name Then
                    chkTmp = Me.chkMin
                    minValue = Double.Parse(Me.txtMin.Text)

                End If
            Else
                'エラーメッセージをクリア
                errProvider.SetError(txt, msg)
            End If

            ' When a bound is switched off, its marker is cleared, and a range-conflict message on
            ' the other box (recognised by its ending) no longer applies, so it is cleared too.
            If Not Me.chkMax.Checked OrElse Not Me.txtMax.Enabled Then
                errProvider.SetError(Me.txtMax, "")
                If errProvider.GetError(Me.txtMin).EndsWith("が大きいです") Then
                    errProvider.SetError(Me.txtMin, "")
                End If
            End If
            If Not Me.chkMin.Checked OrElse Not Me.txtMin.Enabled Then
                errProvider.SetError(Me.txtMin, "")
                If errProvider.GetError(Me.txtMax).EndsWith("が大きいです") Then
                    errProvider.SetError(Me.txtMax, "")
                End If
            End If
            ' The other bound is parsed inside its own Try, so a bad value in the other box is
            ' ignored here and reported only when that box is checked. Example: max 5 and min 10
            ' give minValue 10 > maxValue 5, so msg names both checkbox captions.
            If Me.txtMax.Enabled AndAlso Me.txtMin.Enabled AndAlso _
                Me.chkMax.Checked AndAlso Me.chkMin.Checked Then
                Try
                    If txt.Name = Me.txtMax.Name Then
                        minValue = Double.Parse(Me.txtMin.Text)
                    ElseIf txt.Name = Me.txtMin.Name Then
                        maxValue = Double.Parse(Me.txtMax.Text)
                    End If
                    If Me.chkMax.Checked AndAlso Me.chkMin.Checked AndAlso minValue > maxValue Then
                        msg = chkMax.Text & "より" & chkMin.Text & "が大きいです"
                    End If
                    ' With no conflict both boxes are cleared, removing a conflict marker left on
                    ' the other box by an earlier check.
                    If msg.Length = 0 Then
                        'エラーメッセージをクリア
                        errProvider.SetError(txtMax, "")
                        errProvider.SetError(txtMin, "")
                    End If
                Catch ex As InvalidCastException
                Catch ex As FormatException
                End Try


            End If

            If txt.Enabled Then
                ' Converts again as an Integer, so text that parsed as a Double above can still
                ' fail here with a cast or overflow error, replacing any range message.
                Dim val As Integer = CType(txt.Text, Integer)

                If chkTmp IsNot Nothing Then
                    ' A negative value is rejected only for the bound whose checkbox caption
                    ' starts with that prefix.
                    If chkTmp.Text.StartsWith("選択数") AndAlso val < 0 Then
                        msg = "0以上の整数を指定してください"
                    End If
                End If
            End If

        Catch ex As InvalidCastException
            msg = "数値を入力してください"
        Catch ex As FormatException
            msg = "数値を入力してください"
        Catch ex As OverflowException
            msg = "数値を入力してください"
        End Try

        ' Only the checked box receives the message; when e is present, focus stays on it.
        If msg.Length > 0 AndAlso Not e Is Nothing Then
            e.Cancel = True
        End If
        errProvider.SetError(txt, msg)

        Return msg
    End Function
    Private Sub txtInteger_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        checkInteger(CType(sender, TextBox), e)
    End Sub

    Private Sub cancelButton_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        ' Copies every element except the last of each stored array and joins them with
        ' backslashes. Example: names {"A","B","C"} send "A\B" with the tree key, so observers
        ' restore to the previous level.
        Dim last4Names() As String
        Dim last4Keys As String()
        ReDim last4Names(Me.mLastNames.Length - 2)
        ReDim last4Keys(Me.mLastKeys.Length - 2)
        System.Array.Copy(Me.mLastNames, last4Names, Me.mLastNames.Length - 1)
        System.Array.Copy(Me.mLastKeys, last4Keys, Me.mLastKeys.Length - 1)
        Me.mObservable.Notify(NotifyCmd.RESTORE_TO_COMMAND, _
            Join(last4Names, "\"), _
            Join(last4Keys, "\"), _
            Me.TreeKey)

    End Sub
End Class
