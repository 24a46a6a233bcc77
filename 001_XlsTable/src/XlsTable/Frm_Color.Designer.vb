Namespace XlsTable
Partial Class Frm_Color
    Inherits System.Windows.Forms.Form
#Region "Windows フォーム デザイナで生成されたコード "

    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        ReDim ColorIndex(255)
        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
    End Sub
    'フォームがコンポーネントのクリーンアップを実行するために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
    Public WithEvents Pict_Color As System.Windows.Forms.PictureBox
    Public WithEvents Cmd_Cancel As System.Windows.Forms.Button
    Public WithEvents Cmd_OK As System.Windows.Forms.Button
    Public WithEvents Txt_ColorIndex As System.Windows.Forms.TextBox
    Public WithEvents _Image_UpColor_0 As System.Windows.Forms.PictureBox
    Public WithEvents _Image_UpColor_1 As System.Windows.Forms.PictureBox
    Public WithEvents _Image_UpColor_2 As System.Windows.Forms.PictureBox
    Public WithEvents _Image_UpColor_3 As System.Windows.Forms.PictureBox
    Public WithEvents _Image_UpColor_4 As System.Windows.Forms.PictureBox
    Public WithEvents _Image_UpColor_5 As System.Windows.Forms.PictureBox
    Public WithEvents _Image_UpColor_6 As System.Windows.Forms.PictureBox
    Public WithEvents _Image_UpColor_7 As System.Windows.Forms.PictureBox
    Public WithEvents _Image_UpColor_8 As System.Windows.Forms.PictureBox
    Public WithEvents _Image_UpColor_9 As System.Windows.Forms.PictureBox
    Public WithEvents _Image_UpColor_10 As System.Windows.Forms.PictureBox
    Public WithEvents _Image_UpColor_11 As System.Windows.Forms.PictureBox
    Public WithEvents _Image_UpColor_12 As System.Windows.Forms.PictureBox
    Public WithEvents _Image_UpColor_13 As System.Windows.Forms.PictureBox
    Public WithEvents _Image_UpColor_14 As System.Windows.Forms.PictureBox
    Public WithEvents _Image_UpColor_15 As System.Windows.Forms.PictureBox
    Public WithEvents _Image_UpColor_16 As System.Windows.Forms.PictureBox
    Public WithEvents _Image_UpColor_17 As System.Windows.Forms.PictureBox
    Public WithEvents _Image_UpColor_18 As System.Windows.Forms.PictureBox
    Public WithEvents _Image_UpColor_19 As System.Windows.Forms.PictureBox
    Public WithEvents _Image_UpColor_20 As System.Windows.Forms.PictureBox
    Public WithEvents _Image_UpColor_21 As System.Windows.Forms.PictureBox
    Public WithEvents _Image_UpColor_22 As System.Windows.Forms.PictureBox
    Public WithEvents _Image_UpColor_23 As System.Windows.Forms.PictureBox
    Public WithEvents _Image_UpColor_24 As System.Windows.Forms.PictureBox
    Public WithEvents _Image_UpColor_25 As System.Windows.Forms.PictureBox
    Public WithEvents _Image_UpColor_26 As System.Windows.Forms.PictureBox
    Public WithEvents _Image_UpColor_27 As System.Windows.Forms.PictureBox
    Public WithEvents _Image_UpColor_28 As System.Windows.Forms.PictureBox
    Public WithEvents _Image_UpColor_29 As System.Windows.Forms.PictureBox
    Public WithEvents _Image_UpColor_30 As System.Windows.Forms.PictureBox
    Public WithEvents _Image_UpColor_31 As System.Windows.Forms.PictureBox
    Public WithEvents _Image_UpColor_32 As System.Windows.Forms.PictureBox
    Public WithEvents _Image_UpColor_33 As System.Windows.Forms.PictureBox
    Public WithEvents _Image_UpColor_34 As System.Windows.Forms.PictureBox
    Public WithEvents _Image_UpColor_35 As System.Windows.Forms.PictureBox
    Public WithEvents _Image_UpColor_36 As System.Windows.Forms.PictureBox
    Public WithEvents _Image_UpColor_37 As System.Windows.Forms.PictureBox
    Public WithEvents _Image_UpColor_38 As System.Windows.Forms.PictureBox
    Public WithEvents _Image_UpColor_39 As System.Windows.Forms.PictureBox
    Public WithEvents _Image_UpColor_40 As System.Windows.Forms.PictureBox
    Public WithEvents _Image_UpColor_41 As System.Windows.Forms.PictureBox
    Public WithEvents _Image_UpColor_42 As System.Windows.Forms.PictureBox
    Public WithEvents _Image_UpColor_43 As System.Windows.Forms.PictureBox
    Public WithEvents _Image_UpColor_44 As System.Windows.Forms.PictureBox
    Public WithEvents _Image_UpColor_45 As System.Windows.Forms.PictureBox
    Public WithEvents _Image_UpColor_46 As System.Windows.Forms.PictureBox
    Public WithEvents _Image_UpColor_47 As System.Windows.Forms.PictureBox
    Public WithEvents _Image_UpColor_48 As System.Windows.Forms.PictureBox
    Public WithEvents _Image_UpColor_49 As System.Windows.Forms.PictureBox
    Public WithEvents _Image_UpColor_50 As System.Windows.Forms.PictureBox
    Public WithEvents _Image_UpColor_51 As System.Windows.Forms.PictureBox
    Public WithEvents _Image_UpColor_52 As System.Windows.Forms.PictureBox
    Public WithEvents _Image_UpColor_53 As System.Windows.Forms.PictureBox
    Public WithEvents _Image_UpColor_54 As System.Windows.Forms.PictureBox
    Public WithEvents _Image_UpColor_55 As System.Windows.Forms.PictureBox
    Public WithEvents _Image_UpColor_56 As System.Windows.Forms.PictureBox
    Public WithEvents _Image_UpColor_57 As System.Windows.Forms.PictureBox
    Public WithEvents _Image_UpColor_58 As System.Windows.Forms.PictureBox
    Public WithEvents _Image_UpColor_59 As System.Windows.Forms.PictureBox
    Public WithEvents _Image_UpColor_60 As System.Windows.Forms.PictureBox
    Public WithEvents _Image_UpColor_61 As System.Windows.Forms.PictureBox
    Public WithEvents _Image_UpColor_62 As System.Windows.Forms.PictureBox
    Public WithEvents _Image_UpColor_63 As System.Windows.Forms.PictureBox
    Public WithEvents _Image_UpColor_64 As System.Windows.Forms.PictureBox
    Public WithEvents _Image_UpColor_65 As System.Windows.Forms.PictureBox
    Public WithEvents _Image_UpColor_66 As System.Windows.Forms.PictureBox
    Public WithEvents _Image_UpColor_67 As System.Windows.Forms.PictureBox
    Public WithEvents _Image_UpColor_68 As System.Windows.Forms.PictureBox
    Public WithEvents _Image_UpColor_69 As System.Windows.Forms.PictureBox
    Public WithEvents _Image_UpColor_70 As System.Windows.Forms.PictureBox
    Public WithEvents _Image_UpColor_71 As System.Windows.Forms.PictureBox
    Public WithEvents _Image_UpColor_72 As System.Windows.Forms.PictureBox
    Public WithEvents _Image_UpColor_73 As System.Windows.Forms.PictureBox
    Public WithEvents _Image_UpColor_74 As System.Windows.Forms.PictureBox
    Public WithEvents _Image_UpColor_75 As System.Windows.Forms.PictureBox
    Public WithEvents _Image_UpColor_76 As System.Windows.Forms.PictureBox
    Public WithEvents _Image_UpColor_77 As System.Windows.Forms.PictureBox
#End Region
End Class
End Namespace
