' Declares a value type nested in the form class that groups eighteen Integer fields under short
' uppercase names. None of the shown code reads or writes these fields.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Drawing.Drawing2D
Imports System.Math

Partial Public Class FormGestioneAward
    Inherits System.Windows.Forms.Form

    Public Structure qrbviamode

        ''' <summary>
        ''' The trailing underscore is needed because As is a reserved word in Visual Basic and
        ''' cannot name a field by itself.
        ''' </summary>
        Dim AS_ As Integer
        Dim AUR As Integer
        Dim AUE As Integer
        Dim BS As Integer
        Dim ECH As Integer
        Dim EME As Integer
        Dim ES As Integer
        Dim FAI As Integer
        Dim F2 As Integer
        Dim INTERNET As Integer
        Dim ION As Integer
        Dim IRL As Integer
        Dim MS As Integer
        Dim RPT As Integer
        Dim RS As Integer
        Dim SAT As Integer
        Dim TEP As Integer
        Dim TR As Integer
    End Structure

End Class
