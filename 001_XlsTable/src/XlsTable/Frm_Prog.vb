' Declares a Windows Forms form class with no members of its own here.
Namespace XlsTable
Friend Class Frm_Prog
    Inherits System.Windows.Forms.Form

End Class
End Namespace
