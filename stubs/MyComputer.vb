' Stand-in for Visual Basic's My.Computer, which .NET on Linux does not supply: only the special
' folders that the game reads, each the current user's folder of that kind.
Namespace My
    Friend NotInheritable Class Computer
        Friend NotInheritable Class FileSystem
            Friend NotInheritable Class SpecialDirectories
                ''' <summary>
                ''' Created when missing, as the real property does.
                ''' </summary>
                Public Shared ReadOnly Property CurrentUserApplicationData As String
                    Get
                        Return Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData, Environment.SpecialFolderOption.Create)
                    End Get
                End Property
                Public Shared ReadOnly Property MyDocuments As String
                    Get
                        Return Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
                    End Get
                End Property
            End Class
        End Class
    End Class
End Namespace
