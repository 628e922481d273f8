Imports System.IO

''' <summary>
''' A TreeView of folders. Each node's FullPath is its folder's path; subfolders are read when a
''' node expands, and a folder that can't be read is left out.
''' </summary>
Public Class ExpTree
    Inherits TreeView

    Private sRootFolder As String = ""

    Public Sub New()
        PathSeparator = Path.DirectorySeparatorChar
    End Sub

    ''' <summary>
    ''' The folder the tree is rooted at; a missing folder leaves the tree empty.
    ''' </summary>
    Public Property RootFolder As String
        Get
            Return sRootFolder
        End Get
        Set(ByVal value As String)
            sRootFolder = value
            Nodes.Clear()
            If Directory.Exists(value) Then
                Ordner_hinzufügen(Nodes, Path.GetFullPath(value).TrimEnd(Path.DirectorySeparatorChar))
            End If
        End Set
    End Property

    Protected Overrides Sub OnBeforeExpand(ByVal e As TreeViewCancelEventArgs)
        If e.Node.Nodes.Count = 1 AndAlso e.Node.Nodes(0).Tag Is Nothing Then
            e.Node.Nodes.Clear()
            For Each sOrdner As String In Directory.GetDirectories(e.Node.FullPath)
                Ordner_hinzufügen(e.Node.Nodes, sOrdner)
            Next
        End If
        MyBase.OnBeforeExpand(e)
    End Sub

    ''' <summary>
    ''' Adds a node for the folder, with a placeholder child (Tag Nothing) when it has subfolders.
    ''' </summary>
    Private Sub Ordner_hinzufügen(ByVal Knoten As TreeNodeCollection, ByVal sOrdner As String)
        Dim Unterordner() As String
        Try
            Unterordner = Directory.GetDirectories(sOrdner)
        Catch ex As Exception
            Return
        End Try
        Dim Knoten_neu As TreeNode = Knoten.Add(If(Knoten Is Nodes, sOrdner, Path.GetFileName(sOrdner)))
        Knoten_neu.Tag = sOrdner
        If Unterordner.Length > 0 Then Knoten_neu.Nodes.Add("")
    End Sub

End Class
