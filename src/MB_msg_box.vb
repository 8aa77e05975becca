''' <summary>
''' Dialog whose OK button closes it with DialogResult.Yes and whose Cancel button closes it with
''' DialogResult.No, so ShowDialog callers test for Yes or No.
''' </summary>
Public Class MB_msg_box


  Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
    Me.DialogResult = System.Windows.Forms.DialogResult.Yes
    Me.Close()
  End Sub

  Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
    Me.DialogResult = System.Windows.Forms.DialogResult.No
    Me.Close()
  End Sub

End Class
