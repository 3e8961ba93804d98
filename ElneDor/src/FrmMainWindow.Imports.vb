Imports System.Data.SqlClient
Imports ElneDor.Globals
Imports ElneDor.clsPopulateInfo
Imports ElneDor.clsDataReader
Imports ElneDor.clsLinkUtil
Imports ElneDor.clsPathUtil
Imports ElneDor.clsReLink
Imports MelveRo.SKey17L
Imports ElneDor.CBack

Partial Friend Class FrmMainWindow
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
#End Region

End Class
