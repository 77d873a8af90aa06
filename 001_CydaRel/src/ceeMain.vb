Option Strict Off
Option Explicit On
Imports ralroNor

Partial Public Class ceeMain
	Inherits System.Windows.Forms.Form
End Class
