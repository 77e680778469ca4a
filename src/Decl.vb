' Holds the program-wide colorcl instance and integer codes named after colorcl's palette
' operations. It also holds a shared palette limit, a reference to an Fcolor, and GDI imports for
' drawing lines with a chosen pen color. In GDI, a pen from CreatePen is selected into a device
' context before MoveToEx and LineTo draw with it, and it is released with DeleteObject once no
' longer selected.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Runtime.InteropServices
Friend Module decl
  ''' <summary>
  ''' Creating it with New runs the colorcl constructor, so the eight-color palette, its saved copy
  ''' and the rotation table exist before any caller touches it.
  ''' </summary>
  Public colobj As New colorcl ' object - colors

  ' constants for work with  colors
  Public Const redimcolor8 As Integer = 0
  Public Const redimcolor16 As Integer = 1
  Public Const redimcolor35 As Integer = 2
  Public Const redimcolors As Integer = 3
  Public Const adddelcolors As Integer = 4
  Public Const colorgrad As Integer = 5
  Public Const savecolorsset As Integer = 6
  Public Const addsavedcolorsset As Integer = 7
  Public Const clonecolors As Integer = 8
  Public Const segment As Integer = 9
  Public Const beginrotation As Integer = 10
  Public Const rotatecolorset As Integer = 11
  Public Const doublecolor As Integer = 12
  Public Const redimcolor1 As Integer = 13
  Public Const coloramountn As Integer = 14
  Public Const sumsavedcolorsset As Integer = 16
  ''' <summary>
  ''' Equals the private limit inside colorcl, which this module cannot read.
  ''' </summary>
  Public Const maxamountofcolors As Integer = 90000
  Public colordialog As Fcolor

  Declare Function CreatePen Lib "gdi32" Alias "CreatePen" (ByVal nPenStyle As Integer, ByVal nWidth As Integer, ByVal crColor As Integer) As Integer
  Declare Function SelectObject Lib "gdi32" Alias "SelectObject" (ByVal hDC As Integer, ByVal hObject As Integer) As Integer
  Declare Function LineTo Lib "gdi32" Alias "LineTo" (ByVal hDC As Integer, ByVal x2 As Integer, ByVal y2 As Integer) As Integer
  Declare Function DeleteObject Lib "gdi32" (ByVal hObject As Integer) As Integer

  <DllImport("gdi32.dll", EntryPoint:="MoveToEx")> _
  Public Function MoveToEx(ByVal hdc As Int32, ByVal X As Int32, ByVal Y As Int32, ByVal mypoint As Int32) As Boolean
  End Function
End Module
