Imports System.Configuration
Imports System.Data.OleDb
Public Class ShoppingCart
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' Adds one row to tab_salerecord for product pid and user uid, stamped with the server's
    ''' current time, using a connection opened and closed within this call.
    ''' </summary>
    Public Sub shopcar_add(ByVal pid As Integer, ByVal uid As Integer)
        Dim myconstr As String
        myconstr = ConfigurationSettings.AppSettings("constr") & Server.MapPath(".") & ConfigurationSettings.AppSettings("dbs")

        Dim mycon As New OleDb.OleDbConnection(myconstr)
        Dim sql As String
        ' Now is wrapped in # delimiters so the database reads it as a date literal.
        sql = "INSERT INTO tab_salerecord(pid,uid,sdate) VALUES (" & pid & "," & uid & ",#" & Now & "#)"
        Dim mycom As New OleDb.OleDbCommand(sql, mycon)
        mycon.Open()
        mycom.ExecuteNonQuery()
        mycon.Close()
    End Sub
End Class
