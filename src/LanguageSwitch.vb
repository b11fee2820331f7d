Imports System.IO
Imports System.Text

''' <summary>
''' The languages of the window. Each language's texts are in Language\&lt;languageValue&gt;.txt
''' beside the program: a [form] section gives the Text of that form's controls by name, and a
''' [form.ShowText] section the texts that the code shows. The chosen language is kept in
''' DefaultLanguage.txt beside the program.
''' </summary>
Public Class LanguageSwitch

    Private Shared ReadOnly DefaultLanguageFile As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "DefaultLanguage.txt")

    Public Shared Function GetLanguageList() As List(Of LanguageItem)
        Return New List(Of LanguageItem) From {
            New LanguageItem With {.languageName = "English", .languageValue = "en"},
            New LanguageItem With {.languageName = "简体中文", .languageValue = "zh-CN"}}
    End Function

    Public Shared Function ReadDefaultLanguage() As String
        If File.Exists(DefaultLanguageFile) Then
            Return File.ReadAllText(DefaultLanguageFile).Trim()
        End If
        Return "en"
    End Function

    Public Shared Sub WriteDefaultLanguage(ByVal language As String)
        File.WriteAllText(DefaultLanguageFile, language)
    End Sub

    ''' <summary>
    ''' Sets the Text of the form and of each control inside it that the language's file names.
    ''' </summary>
    Public Shared Sub getNames(ByVal form As Form, ByVal language As String)
        Dim texts As Hashtable = ReadSection(language, form.Name)
        For Each name As String In texts.Keys
            If name = form.Name Then
                form.Text = texts(name)
            Else
                For Each found As Control In form.Controls.Find(name, True)
                    found.Text = texts(name)
                Next
            End If
        Next
    End Sub

    Public Shared Function ReadShowTextResource(ByVal formName As String, ByVal language As String) As Hashtable
        Return ReadSection(language, formName & ".ShowText")
    End Function

    Private Shared Function ReadSection(ByVal language As String, ByVal section As String) As Hashtable
        Dim texts As New Hashtable
        Dim current As String = ""
        Dim file As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Language", language & ".txt")
        For Each line As String In IO.File.ReadAllLines(file, Encoding.UTF8)
            line = line.Trim()
            If line.StartsWith("[") AndAlso line.EndsWith("]") Then
                current = line.Substring(1, line.Length - 2)
            ElseIf current = section AndAlso line.Contains("=") AndAlso Not line.StartsWith(";") Then
                Dim split As Integer = line.IndexOf("="c)
                texts(line.Substring(0, split).Trim()) = line.Substring(split + 1).Trim()
            End If
        Next
        Return texts
    End Function

End Class

Public Class LanguageItem
    Public Property languageName As String
    Public Property languageValue As String
End Class
