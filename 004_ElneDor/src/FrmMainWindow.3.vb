Imports System.Drawing.Printing
Imports System.Windows.Forms
Imports System.Drawing

Partial Friend Class FrmMainWindow
    Inherits System.Windows.Forms.Form


#Region " Windows Form Designer generated code "

#End Region

End Class
