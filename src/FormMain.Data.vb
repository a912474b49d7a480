' Holds the form's shared state: the messaging client, user and room lists, a fixed-size message
' buffer, vote counters and the text encoding, plus value-type records for users, rooms, chat
' messages and commands. Because these structures sit in lists and arrays by value, changing one
' means writing the modified copy back into its slot.
Imports System.Collections.Generic
Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer

    Public matlist As New List(Of String)
    Dim msgboxed As Boolean = False

    ''' <summary>
    ''' Captured once, when the form instance is created, not when it is shown.
    ''' </summary>
    Dim d As Date = Date.Now

    Public WithEvents icq As New Messaging.SignOnClient
    Public uCMDS As New List(Of user_cmd)

    ''' <summary>
    ''' Code page 1251, used to convert message text to and from bytes.
    ''' </summary>
    Public ENC As Text.Encoding = System.Text.Encoding.GetEncoding(1251)

    Dim rooms As New List(Of room)
    Public users As New List(Of user)
    ''' <summary>
    ''' VB array bounds are inclusive, so a MainBuffSize of 10 gives 11 slots.
    ''' </summary>
    Dim MainBuff(MainBuffSize) As uin_msg

    Dim online As Boolean = False 'текущий статус
    Public votecounts As New List(Of Int64) 'число голосов за каждый вариант list_votes
    Private ind As Int64 = 0

    Private list As New List(Of String)

    Public Delegate Sub INVCON()
    Public Delegate Sub INVDISCON()
    Public Delegate Sub INVERR(ByVal Description As String)
    Public Delegate Sub INVMSG(ByVal uin As String, ByVal message As String)

    Public Structure user
        Dim uin As String
        Dim room_id As Integer
        Dim timestamp As Date
        ''' <summary>
        ''' New does not set this, so each new user starts at 0.
        ''' </summary>
        Dim LastMsgID As Long
        Public Sub New(ByVal _uin As String, ByVal _room_id As Integer)
            uin = _uin
            room_id = _room_id
            timestamp = Now
        End Sub
    End Structure

    Public Structure Chatmsg
        Dim id As Long
        Dim timestamp As Date
        Dim msg As String
        Dim uin As String
    End Structure

    Public Structure room
        Dim name As String
        Dim fixed As Boolean
        Dim buff() As Chatmsg
        Public Sub New(ByVal _name As String, ByVal _fixed As Boolean)
            name = _name
            fixed = _fixed
            ' The bounds are inclusive, so a chsiz of 50 gives each room 51 message slots.
            ReDim buff(0 To chsiz)
        End Sub
    End Structure

    Public Structure uin_msg
        Dim uin As String
        Dim msg As String
        Public Sub New(ByVal _uin As String, ByVal _msg As String)
            uin = _uin
            msg = _msg
        End Sub
    End Structure

    Public Structure user_cmd
        Dim cmd As String
        Dim type As String
        Dim path As String
    End Structure

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base Dispose run even if components.Dispose throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
