Imports System.Web

Imports System
Partial Friend Class FrmConfiguration
    Inherits System.Windows.Forms.Form

#Region "Component Objects Declare"
#End Region

End Class
