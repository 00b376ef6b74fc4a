''' <summary>
''' Version log with the newest entry last. When a new entry is added, PRG_VERSION should be changed
''' to the same number.
''' </summary>
Module History
    'v1.00.08.03 24.12.2018 - added iKeys
    'v1.00.08.04 04.04.2019 - add "DS2437Fix" option, that making correct smartcard insert/removal detection on some android v.8.0 implementations
    'V1.00.08.05 02.04.2020 - added language parameter on client side
    'V1.00.15.00 27.04.2020 - AES256 support, Replace service reset to service stop + service start
    'V1.00.15.01 02.07.2020 - Add host dosconnect before sending key to fix MacBook usb connection failures
    'V1.00.15.02 09.07.2020 - Add batch key upload (sending batch of keys in single transaction instead of one-by-one) - added SetBatchKeyAsync sub
    'V1.00.15.03 01.09.2020 - Add RegisterApplicationRestartEx option, Changed ClientCaption text.
    'V1.00.15.04 26.12.2020 - Del RegisterApplicationRestartEx option, Add custom logdir path parameter
    'V1.00.15.05 13.02.2021 - Added DebugOnly option
    Public Const PRG_VERSION As String = "1.00.15.05"
End Module
