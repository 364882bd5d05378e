Namespace My

    ' MySettings を対象として実行できるイベントは次のとおりです:  
    ' 
    ' 変更イベント:
    ' SettingChanging: 設定値が変更されるときに発生します。
    ' PropertyChanged: 設定値が変更された後に発生します。
    ' SettingsLoaded: 設定値が読み込まれたときに発生します。
    ' SettingsSaving: 設定値が保存されるときに発生します。
    '

    Partial Friend NotInheritable Class MySettings
    End Class
End Namespace
