Option Explicit On

Imports System

Partial Public Class frmProject
    Inherits System.Windows.Forms.Form


End Class
