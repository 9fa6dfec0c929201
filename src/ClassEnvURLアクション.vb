''' <summary>
''' One URL action of the settings file, from a line "URLアクション: ケース名 URL パラメータ名".
''' The box menu shows the case name; the click puts the box's value of Param into URL at ${Param}.
''' </summary>
Public Class ClassEnvURLアクション
    Public ケース名 As String
    Public URL As String
    Public Param As String

    Public Sub New(ByVal cケース名 As String, ByVal cURL As String, ByVal cParam As String)
        ケース名 = cケース名
        URL = cURL
        Param = cParam
    End Sub
End Class
