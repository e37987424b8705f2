Imports System.IO.Ports

''' <summary>
''' Line settings of the USB models: baud rate, data bits, stop bits, parity and handshake.
''' </summary>
Public Class commdlUSB

    Private pnBR As Integer
    Private pnDL As Integer
    Private poSB As StopBits
    Private poPB As Parity
    Private poHS As Handshake

    Public ReadOnly Property BR() As Integer
        Get
            Return pnBR
        End Get
    End Property

    Public ReadOnly Property DL() As Integer
        Get
            Return pnDL
        End Get
    End Property

    Public ReadOnly Property SB() As StopBits
        Get
            Return poSB
        End Get
    End Property

    Public ReadOnly Property PB() As Parity
        Get
            Return poPB
        End Get
    End Property

    Public ReadOnly Property HS() As Handshake
        Get
            Return poHS
        End Get
    End Property

    ''' <summary>
    ''' 9600 8N1 without handshake, as for OMX-SR.
    ''' </summary>
    Public Sub Init()
        pnBR = 9600
        pnDL = 8
        poSB = StopBits.One
        poPB = Parity.None
        poHS = Handshake.None
    End Sub

End Class
