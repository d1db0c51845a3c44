' Named by Morf_PAR's field MorfExcel, which nothing reads: only its declaration is needed.
Public Class Form_Excel
    Inherits System.Windows.Forms.Form
End Class
