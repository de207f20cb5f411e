Imports System.Environment

Public Class CommonFunctionCass

    ''' <summary>
    ''' ユーザーのアプリケーション設定用のパスを取得します
    ''' </summary>
    ''' <param name="strAppName">アプリケーション名</param>
    ''' <returns>ユーザーのアプリケーション設定用のパス</returns>
    ''' <remarks>取得したパスにディレクトリがなければ作成する</remarks>
    Public Shared Function GetAppPath(ByVal strAppName As String) As String

        Dim dirApplicationData As String = _
            GetFolderPath(SpecialFolder.ApplicationData)

        ' Plain concatenation, so strAppName should not start with a separator. The system's own
        ' separator keeps the path whole where it is handed to another program (Mono reads a
        ' backslash in a command line as an escape).
        Dim AppPath As String = dirApplicationData & System.IO.Path.DirectorySeparatorChar & strAppName
        ' Created on demand so callers can write settings here without checking first.
        If System.IO.Directory.Exists(AppPath) = False Then
            System.IO.Directory.CreateDirectory(AppPath)
        End If
        Return AppPath
    End Function

    ''' <summary>
    ''' 別のプログラムを実行します
    ''' </summary>
    ''' <param name="strProgramPath">起動するプログラムのパス</param>
    Public Shared Sub LaunchProgram(ByVal strProgramPath As String, _
                                    ByVal strArguments As String)

        'System.Diagnostics.ProcessStartInfoオブジェクトを作成する
        Dim psi As New System.Diagnostics.ProcessStartInfo()
        'ファイル名を指定する
        psi.FileName = strProgramPath
        ''引数を指定する
        psi.Arguments = strArguments
        ' Mono's shell execution cannot open a web address (it finds xdg-open but never runs it),
        ' so on Mono an http/https address goes to xdg-open itself.
        If Type.GetType("Mono.Runtime") IsNot Nothing AndAlso _
            (strProgramPath.StartsWith("http://") OrElse strProgramPath.StartsWith("https://")) Then
            psi.FileName = "xdg-open"
            psi.Arguments = """" & strProgramPath & """"
        End If

        ' Start failures are shown in a message box and swallowed, so callers get no signal that
        ' the program did not launch.
        Try
            'アプリケーションを起動する
            System.Diagnostics.Process.Start(psi)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "プログラム実行エラー")
        End Try

    End Sub

End Class
