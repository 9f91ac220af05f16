''' <summary>
''' Dialog that fills List_Nodes from RemoteFunctions.getNodes, leaving out local aliases, and
''' passes the nodes the user selects to RemoteFunctions.SetDRSettings on Button1. Button2 closes it
''' without sending anything.
''' </summary>
Public Class DR_Settings

    Private Sub DR_Settings_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Dim lnodes As List(Of String) = RemoteFunctions.getNodes
        Dim offlineNodes As List(Of String) = { _
            "localhost", "." _
            }.ToList
        For i As Integer = 0 To lnodes.Count - 1
            Dim node As String = lnodes(i)
            ' Only the node name is lowercased, so "LocalHost" is dropped too; offlineNodes
            ' entries must stay lowercase to match.
            If offlineNodes.IndexOf(node.ToLower) = -1 Then
                List_Nodes.Items.Add(node)
            End If
        Next
    End Sub

    Private Sub List_Nodes_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles List_Nodes.KeyDown
        LV_Func.Shortcuts(sender, e)
    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        Dim md As New List(Of String)
        For i As Integer = 0 To List_Nodes.SelectedItems.Count - 1
            ' Names are sent lowercased, e.g. "Node01" becomes "node01".
            md.Add(List_Nodes.SelectedItems(i).toLower)
        Next
        RemoteFunctions.SetDRSettings(md)
    End Sub

    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        Me.Close()
        Me.Dispose()
    End Sub

End Class
