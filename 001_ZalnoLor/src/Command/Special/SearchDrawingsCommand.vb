' Checks the listed folders for CATDrawing files and throws on the first one found, so the command
' completes normally only when none of the folders holds one.
Namespace Command.Special
    Public Class SearchDrawingsCommand
        Inherits Command

#Region "Member"

        Private m_PathList As ArrayList

#End Region

#Region "Constructors"

        Public Sub New(ByRef pathList As ArrayList)
            MyBase.New("Suche CatDrawings")

            m_PathList = pathList

        End Sub

#End Region

#Region "Methods"

        Public Overrides Sub Execute()

            Dim searchPath As String
            Dim paths As String()
            Dim path As String
            For Each searchPath In m_PathList

                ' Only the top level of each folder is searched; a folder that does not exist
                ' makes GetFiles throw.
                paths = System.IO.Directory.GetFiles(searchPath)
                For Each path In paths

                    ' The extension test ignores case through ToUpper, and the exception names the
                    ' folder, not the file.
                    If path.ToUpper.EndsWith(".CATDRAWING") Then Throw New Exception(String.Format("CATDrawings im Ordner {0} gefunden", searchPath))

                Next

            Next
        End Sub

#End Region

        Public Overrides Sub Redo()
        End Sub

        Public Overrides Sub Undo()
        End Sub
    End Class

End Namespace
