Imports System.IO

Partial Public Class frmMain
    Inherits Form

#Region "Form Controls"

#Region "Menu Controls"

#End Region

#Region "Main Controls"

#End Region

#Region "Column Controls"

#End Region

#Region "Context Menu Controls"

#End Region

#End Region
End Class
