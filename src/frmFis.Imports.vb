Imports System.Data.SqlClient
Imports System.Math
Imports Bluebird.Dll
Imports System.Data.SqlServerCe
Imports System.Threading

Partial Public Class frmFis
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region

End Class
