' Callback signature that takes a value and returns a text and a title through output parameters.
Imports Microsoft.VisualBasic
Imports System
Imports System.Runtime.InteropServices
Public Delegate Sub GridViewGroupToolTipControllerShowControlInfo(ByVal value As Object, <Out()> ByRef text As String, <Out()> ByRef title As String)
