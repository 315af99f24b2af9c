' Stand-in for W10MPCL's MultiLanguage: texts by id from the language file of the UI culture, an INI file
' Language\<xx_YY>.ini beside the program with the texts under [Lang].
Imports System.Globalization
Imports System.IO
Imports System.Reflection

Public Class MultiLanguage
    Public Enum LanguageType
        en_US
        de_DE
    End Enum

    ''' <summary>The UI culture's name as xx_YY when a language file ships for it, else en_US.</summary>
    Public Shared ReadOnly Property CurrentLanguage As String
        Get
            Dim strName As String = CultureInfo.CurrentUICulture.Name.Replace("-", "_")
            Return If(File.Exists(LanguageFile(strName)), strName, LanguageType.en_US.ToString)
        End Get
    End Property

    Private Shared Function LanguageFile(strName As String) As String
        Return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Language", strName & ".ini")
    End Function

    ' A text that the file lacks stays as it is.
    Private Shared Function GetLangText(iID As Integer, strText As String) As String
        Dim strLang As String = MyClsAccessINI.INIRead(LanguageFile(CurrentLanguage), "Lang", iID.ToString)
        Return If(strLang = "", strText, strLang)
    End Function

    Public Shared Function AssemblyTitleUpdateLangText(iID As Integer) As String
        Dim atTitle As AssemblyTitleAttribute = Attribute.GetCustomAttribute(Assembly.GetCallingAssembly(), GetType(AssemblyTitleAttribute))
        Return GetLangText(iID, If(atTitle Is Nothing, "", atTitle.Title))
    End Function

    Public Shared Sub ComponentUpdateLangText(objComponent As Object, iID As Integer)
        objComponent.Text = GetLangText(iID, objComponent.Text)
    End Sub

    Public Shared Sub TextBoxXWatermarkUpdateLangText(tbx As DevComponents.DotNetBar.Controls.TextBoxX, iID As Integer)
        tbx.WatermarkText = GetLangText(iID, tbx.WatermarkText)
    End Sub

    Public Shared Sub StringUpdateLangText(ByRef strText As String, iID As Integer)
        strText = GetLangText(iID, strText)
    End Sub
End Class
