Imports System.Data.Linq
Imports System.Data.Linq.Mapping

' The messaging tables, reached through the SQL Server stand-in.
Public Class dcMessageDataContext
    Inherits DataContext

    Public Sub New(ByVal connection As String)
        MyBase.New(New SqlServer.TSqlConnection(connection))
    End Sub

    ' DataContext fills its Table fields.
    Public Message As Table(Of Message), Postes As Table(Of Poste)
End Class

<Table(Name:="Message")>
Public Class Message
    <Column(IsPrimaryKey:=True, IsDbGenerated:=True)> Public id As Integer
    <Column> Public idPosteSend As Integer
    ' 0 for the administrator.
    <Column> Public idPosteDest As Integer
    <Column> Public dateMsg As Date
    <Column> Public lu As Boolean
    <Column> Public title As String
    <Column> Public message As String
End Class

' A till (with idMag) or a back-office station (without).
<Table(Name:="Postes")>
Public Class Poste
    <Column(IsPrimaryKey:=True)> Public id As Integer
    <Column> Public description As String
    <Column> Public idMag As Integer?
End Class
