' Holds one shared instance of each type, each created with New.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Friend Module declear
	' instances a classes
	Public Abot As New artclasscompon
	Public abou As New AboutBox1
	Public fc As New Fcolor
End Module
