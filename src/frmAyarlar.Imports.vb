Imports System.Data.SqlClient
Imports System.Xml.XPath
Imports System.Data.SqlServerCe


Partial Public Class frmAyarlar
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "


#End Region

End Class
