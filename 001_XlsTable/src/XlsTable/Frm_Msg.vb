Namespace XlsTable
Friend Class Frm_Msg
	Inherits System.Windows.Forms.Form
	Private Sub Cmd_SendMsg_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Cmd_SendMsg.Click
	On Error GoTo Err_Msg
        Dim myHwnd As Integer
        ' Lookup is by exact window title; when no such window exists, nothing is sent and no
        ' error is shown.
        myHwnd = FindWindow(vbNullString, "{8f16750d-97df-4e1e-b002-1c4fce0bcebe}")
		If myHwnd = 0 Then
			Exit Sub
		End If
        Txt_Function.Text = "Hello,World!"
        ' Message 1225 passes the two text-box handles, not their text, so the receiving window
        ' must know this id.
        SendMessage(myHwnd, 1225, Txt_Function.Handle.ToInt32, Txt_Result.Handle.ToInt32)
        Exit Sub
Err_Msg:
        MsgBox("Querying data fails.", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "AutoXlsTable")
        Exit Sub
    End Sub

    Private Sub Frm_Msg_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        On Error GoTo Err_Msg
        Dim myHwnd As Integer = 0
        myHwnd = FindWindow(vbNullString, "{8f16750d-97df-4e1e-b002-1c4fce0bcebe}")
        If myHwnd = 0 Then
            Exit Sub
        End If
        SendMessage(myHwnd, 1228, Txt_Msg.Handle.ToInt32, 0)
        Exit Sub
Err_Msg:
        MsgBox("Querying data fails.", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "AutoXlsTable")
        Exit Sub
    End Sub

End Class
End Namespace
