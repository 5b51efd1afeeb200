Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports Microsoft.VisualBasic
Imports System.Windows.Forms

Partial Public Class Win
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
#End Region
End Class
