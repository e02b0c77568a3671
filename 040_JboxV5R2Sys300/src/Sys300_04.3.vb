Option Strict Off
Option Explicit On

Imports System

Partial Public Class Sys300_04
    Inherits System.Windows.Forms.UserControl

End Class
