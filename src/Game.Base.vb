Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports System.Drawing.Bitmap
Imports System.Drawing.Font
Imports SudoCue.SCState
Imports Microsoft.Win32

Partial Public Class Game
	Inherits System.Windows.Forms.Form
End Class
