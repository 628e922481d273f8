Imports System.IO

''' <summary>
''' Finds the files named FileName in LookIn, and in its subfolders when SearchSubFolders is True.
''' FoundFiles holds their full paths and counts from 1.
''' </summary>
Public Class FileSearch

    Public FileName As String = ""
    Public LookIn As String = ""
    Public SearchSubFolders As Boolean = False
    Public FoundFiles As New Collection

    Public Sub NewSearch()
        FileName = ""
        LookIn = ""
        SearchSubFolders = False
        FoundFiles = New Collection
    End Sub

    Public Sub Execute()
        FoundFiles = New Collection
        If FileName = "" OrElse Not Directory.Exists(LookIn) Then Return
        For Each sDatei As String In Directory.GetFiles(LookIn, FileName, If(SearchSubFolders, SearchOption.AllDirectories, SearchOption.TopDirectoryOnly))
            FoundFiles.Add(sDatei)
        Next
    End Sub

End Class
