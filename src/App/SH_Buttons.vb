Namespace App
''' <summary>
''' Button keys of Custom_MesagBox and their captions. A set lists its keys from the right edge of
''' the footer, separated by "," without spaces.
''' </summary>
Friend NotInheritable Class SH_Buttons
    Public Const Abort As String = "Abort"
    Public Const Retry As String = "Retry"
    Public Const Ignore As String = "Ignore"
    Public Const OK As String = "OK"
    Public Const Cancel As String = "Cancel"
    Public Const Yes As String = "Yes"
    Public Const No As String = "No"

    Public Const AbortKOR As String = "중단"
    Public Const RetryKOR As String = "다시 시도"
    Public Const IgnoreKOR As String = "무시"
    Public Const CancelKOR As String = "취소"
    Public Const YesKOR As String = "예"
    Public Const NoKOR As String = "아니요"

    Public Const AbortRetryIgnore As String = Ignore & "," & Retry & "," & Abort
    Public Const OKCancel As String = Cancel & "," & OK
    Public Const RetryCancel As String = Cancel & "," & Retry
    Public Const YesNo As String = No & "," & Yes
    Public Const YesNoCancel As String = Cancel & "," & No & "," & Yes
End Class
End Namespace
