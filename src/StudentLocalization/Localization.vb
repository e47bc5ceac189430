Imports System.Globalization
Imports System.IO

Namespace Global.StudentLocalization

    ''' <summary>
    ''' Texts of a program in several languages. Each language is one file, Name.culture.txt, in the
    ''' given folder (e.g. StudyLocalization.fi.txt), with a KEY=text line for each text.
    ''' </summary>
    Public Class Localization

        Private m_sName As String = ""
        Private m_sFolder As String = ""
        Private m_oStrings As New Dictionary(Of String, String)

        Public Sub Init(ByVal sName As String, ByVal sFolder As String)
            m_sName = sName
            m_sFolder = sFolder
        End Sub

        ''' <summary>
        ''' Loads the texts of the named culture. Without its file, GetString gives the defaults.
        ''' </summary>
        Public WriteOnly Property Culture() As String
            Set(ByVal value As String)
                Dim sFile As String = Path.Combine(m_sFolder, m_sName & "." & value.Trim() & ".txt")

                m_oStrings.Clear()
                If Not File.Exists(sFile) Then Exit Property

                For Each sLine As String In File.ReadAllLines(sFile)
                    Dim i As Integer = sLine.IndexOf("="c)
                    If i > 0 Then m_oStrings(sLine.Substring(0, i)) = sLine.Substring(i + 1)
                Next
            End Set
        End Property

        Public Function GetString(ByVal sKey As String, ByVal sDefault As String) As String
            Dim sText As String = Nothing

            If m_oStrings.TryGetValue(sKey, sText) Then Return sText
            Return sDefault
        End Function

        ''' <summary>
        ''' One culture for each localization file found, or Nothing when the folder does not exist.
        ''' </summary>
        Public Function GetAvailableCultures() As List(Of CultureInfo)
            If Not Directory.Exists(m_sFolder) Then Return Nothing

            Dim oList As New List(Of CultureInfo)
            Dim sFiles() As String = Directory.GetFiles(m_sFolder, m_sName & ".*.txt")

            Array.Sort(sFiles)
            For Each sFile As String In sFiles
                ' "StudyLocalization.fi" -> "fi"
                oList.Add(New CultureInfo(Path.GetFileNameWithoutExtension(sFile).Substring(m_sName.Length + 1)))
            Next
            Return oList
        End Function

    End Class

End Namespace
