' On closing, the form saves several panels through userbase.SaveBlock, then rewrites the
' user_commands, rooms, cenz_base and vote tables from in-memory lists and list boxes. Each table
' is emptied, reopened through one IBK_BASE_ENIGE object, refilled row by row with INSERT, MODIFY
' and UPDATE, and closed before the next table reuses that object.
Imports ADODB
Imports system.Runtime.InteropServices.Marshal
Imports System.Net.Sockets
Imports System.Security.Cryptography
Imports System.IO
Imports system.Threading
Imports telmebex.modules
Imports System.Threading.Thread

Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The trailing backslash lets file names be appended directly to the startup folder.
    ''' </summary>
    Public Shared AppPath As String = Application.StartupPath + "\"

    Private Sub FormMain_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        userbase.SaveBlock(TabPage1)
        userbase.SaveBlock(TabPage2)
        userbase.SaveBlock(TabPage8)
        userbase.SaveBlock(cmd_panel)
        userbase.SaveBlock(interface_box)
        userbase.SaveBlock(dialog_golo)
        userbase.SaveBlock(Group_vic)
        Dim i As Long
        ' Clearing before refilling keeps entries removed during the session out of the saved
        ' table.
        ConMain.Execute("delete * from user_commands")
        Dim ss As New IBK_BASE_ENIGE(ConMain)
        ss.SELECTSQL("select * from user_commands", True)
        For i = 0 To uCMDS.Count - 1
            ss.INSERT()
            ss.MODIFY("cmd", uCMDS.Item(i).cmd)
            ss.MODIFY("type", uCMDS.Item(i).type)
            ss.MODIFY("path", uCMDS.Item(i).path)
            ss.UPDATE()
        Next
        ss.CLOSE()
        ConMain.Execute("delete * from rooms")
        ss.SELECTSQL("select * from rooms", True)
        For i = 0 To list_srooms.Items.Count - 1

            ss.INSERT()
            ss.MODIFY("room", list_srooms.Items(i))
            ss.UPDATE()
        Next
        ss.CLOSE()

        ConMain.Execute("delete * from cenz_base")
        ss.SELECTSQL("select * from cenz_base", True)
        For i = 0 To matlist.Count - 1

            ss.INSERT()
            ss.MODIFY("cenzword", matlist(i))

            ss.UPDATE()
        Next
        ss.CLOSE()

        ConMain.Execute("delete * from vote")
        ss.SELECTSQL("select * from vote", True)
        For i = 0 To list_votes.Items.Count - 1
            ss.INSERT()
            ' Ids follow list order from 1, so the first vote gets id 1.
            ss.MODIFY("id", i + 1)
            ss.MODIFY("vote", list_votes.Items(i))
            ' The votecounts array is read with the same index as list_votes, so it needs at least as
            ' many entries as the list box holds.
            ss.MODIFY("v", votecounts(i))
            ss.UPDATE()
        Next
        ss.CLOSE()

        ' The End statement that follows ends the whole application at once.
        ss = Nothing

        End
    End Sub

End Class
