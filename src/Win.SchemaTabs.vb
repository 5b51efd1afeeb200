' Declares the Win form's tab control field, exposing its events.
Imports System.Xml.XPath
Partial Public Class Win : Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' WithEvents lets Handles clauses bind this control's events.
    ''' </summary>
    Private WithEvents TCSC As System.Windows.Forms.TabControl
#End Region

End Class
