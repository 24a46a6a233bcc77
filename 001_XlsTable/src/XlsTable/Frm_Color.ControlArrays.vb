' Declares the controls of the Frm_Color form: seven picture boxes numbered 2 to 8, a panel, a
' group box, a label and four VB6-style picture box control arrays. All are WithEvents, so event
' handlers can bind to them with Handles clauses.
#Region "Imports"

Imports VB = Microsoft.VisualBasic
Imports System
Imports System.Timers
Imports System.Drawing
Imports System.Drawing.Color
Imports System.Windows.Forms.Cursors
Imports System.Windows.Forms
Imports Microsoft.Win32

Imports XL = Microsoft.Office.Interop.Excel

#End Region ' Imports

Namespace XlsTable
Partial Friend Class Frm_Color
	Inherits System.Windows.Forms.Form
	Public WithEvents _Image_Color_2 As System.Windows.Forms.PictureBox
	Public WithEvents _Image_Color_3 As System.Windows.Forms.PictureBox
	Public WithEvents _Image_Color_4 As System.Windows.Forms.PictureBox
	Public WithEvents _Image_Color_5 As System.Windows.Forms.PictureBox
	Public WithEvents _Image_Color_6 As System.Windows.Forms.PictureBox
	Public WithEvents _Image_Color_7 As System.Windows.Forms.PictureBox
	Public WithEvents _Image_Color_8 As System.Windows.Forms.PictureBox
	Public WithEvents Pict_Regular As System.Windows.Forms.Panel
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	Public WithEvents Label1 As System.Windows.Forms.Label
	''' <summary>
	''' Control arrays from the VB6 compatibility library let one handler serve several picture
	''' boxes, and the array's GetIndex method gives back the index of the box that raised the
	''' event.
	''' </summary>
	Public WithEvents Image_Color As Microsoft.VisualBasic.Compatibility.VB6.PictureBoxArray
	Public WithEvents Image_Down As Microsoft.VisualBasic.Compatibility.VB6.PictureBoxArray
	Public WithEvents Image_Gray As Microsoft.VisualBasic.Compatibility.VB6.PictureBoxArray
	Public WithEvents Image_UpColor As Microsoft.VisualBasic.Compatibility.VB6.PictureBoxArray
End Class
End Namespace
