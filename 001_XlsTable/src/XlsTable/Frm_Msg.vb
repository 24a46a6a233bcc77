Namespace XlsTable
Friend Class Frm_Msg
	Inherits System.Windows.Forms.Form
	Private Sub Cmd_SendMsg_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Cmd_SendMsg.Click
	On Error GoTo Err_Msg
        Dim myHwnd As Integer
        ' Lookup is by exact window title; when no such window exists, nothing is sent and no
        ' error is shown.
        myHwnd = FindWindow(vbNullString, Xls2CADMsgDlg)
		If myHwnd = 0 Then
			Exit Sub
		End If
        If Txt_Function.Text = "" Then Txt_Function.Text = "Hello,World!"
        ' WM_QUERYVALUE passes the two text-box handles, not their text, so the receiving window
        ' must know this id.
        SendMessage(myHwnd, WM_QUERYVALUE, Txt_Function.Handle.ToInt32, Txt_Result.Handle.ToInt32)
        Exit Sub
Err_Msg:
        MsgBox("Querying data fails.", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "AutoXlsTable")
        Exit Sub
    End Sub

    Private Sub Frm_Msg_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        On Error GoTo Err_Msg
        Dim myHwnd As Integer = 0
        myHwnd = FindWindow(vbNullString, Xls2CADMsgDlg)
        If myHwnd = 0 Then
            Exit Sub
        End If
        SendMessage(myHwnd, WM_STARTUPFINISH, Txt_Msg.Handle.ToInt32, 0)
        Exit Sub
Err_Msg:
        MsgBox("Querying data fails.", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "AutoXlsTable")
        Exit Sub
    End Sub

    Private Sub Txt_List_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        ' The CAD side writes the values of a list one after another into Txt_List; each becomes an
        ' item of List_Result. An empty text adds nothing.
        If Txt_List.Text <> "" Then List_Result.Items.Add(Txt_List.Text)
    End Sub

    Private Sub Txt_Msg_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        ' A message the CAD side writes into Txt_Msg is shown to the user.
        If Txt_Msg.Text <> "" Then MsgBox(Txt_Msg.Text, MsgBoxStyle.Information, "AutoXlsTable")
    End Sub

    Private Sub Frm_Msg_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs)
        ' A closed form is disposed, and QueryResult needs the text boxes of m_Frm_Msg, so a new
        ' one takes its place.
        If m_Frm_Msg Is Me Then m_Frm_Msg = New Frm_Msg
    End Sub

End Class
End Namespace
