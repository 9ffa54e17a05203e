' Holds a stopped/listening state enum and the setting names for speech voice and speed.
Namespace PeldaTor
Public Module modGlobals

    Public Enum ListenState
        Stopped
        Listening
    End Enum

    Public Const SpeechVoiceSettingName As String = "SpeechVoice"
    Public Const SpeechSpeedSettingName As String = "SpeechSpeed"

End Module
End Namespace
