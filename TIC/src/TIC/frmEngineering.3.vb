Imports System.Data.SqlClient
Imports TicControlLibrary
Imports System.Data.OleDb

Namespace TIC
Partial Public Class frmEngineering
    Inherits System.Windows.Forms.Form

End Class
End Namespace
