' Holds program settings as public fields with defaults.
Imports System

#Region "Class"
Public Class windmecfg
    Public ComPort As String = "COM1"
    Public CloseOld As Integer = 0
    Public dmeName As String = "Contoso Funktechnik AG"
    ''' <summary>
    ''' Zero makes frmShow include the RicInfo line.
    ''' </summary>
    Public HideHeader2 As Integer = 0

End Class
#End Region
