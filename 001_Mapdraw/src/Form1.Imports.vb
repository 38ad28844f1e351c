Option Strict Off
Option Explicit On

Imports System
Imports System.Runtime.CompilerServices
Imports System.Resources
Imports System.Windows.Forms
Imports System.Math

Imports System.Data.SqlClient.SqlConnection
Imports System.Data.SqlClient
Imports System.Timers

Imports GARSALIX
Imports System.Drawing.Printing
Partial Public Class Form1
    Inherits System.Windows.Forms.Form
End Class
