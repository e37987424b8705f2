''' <summary>
''' Values shared by every form: the product and port chosen on the main window.
''' </summary>
Public Module commdlConst

    '選択中のプロダクトタイプ
    Public gsProductType As String = ""
    '選択中のCOMポート名
    Public gsPortName As String = ""

    ''' <summary>
    ''' Shows a message box and returns the button the user chose.
    ''' </summary>
    Public Function ShowMsgBox(ByVal sPrompt As String, ByVal nStyle As MsgBoxStyle, ByVal sTitle As String) As MsgBoxResult

        Return MsgBox(sPrompt, nStyle, sTitle)

    End Function

End Module
