''' <summary>
''' Sorts the running system into Windows XP or other, writes the answer into the caller's structure
''' and always returns ok.
''' </summary>
Module basSystemInfo

    ''' <summary>
    ''' OSの種類(XPかそれ以外か)
    ''' </summary>
    Public Enum eOsVersion
        other = 0
        winXP = 1
    End Enum

    ''' <summary>
    ''' OS情報
    ''' </summary>
    Public Structure pinfOs
        Dim OSver As eOsVersion
    End Structure

    ''' <summary>
    ''' OS情報の取得 : Windows XP は NT 5.1 (x64 は 5.2)
    ''' </summary>
    Public Function pGetOSVersionInfo(ByRef rinfOs As pinfOs) As basComm.eRetCode

        Dim objOs As OperatingSystem = Environment.OSVersion

        ' NT 5.1 and 5.2 both give winXP; for example, NT 5.0 or 6.1 falls to other.
        If objOs.Platform = PlatformID.Win32NT And objOs.Version.Major = 5 And
            (objOs.Version.Minor = 1 Or objOs.Version.Minor = 2) Then
            rinfOs.OSver = eOsVersion.winXP
        Else
            rinfOs.OSver = eOsVersion.other
        End If

        pGetOSVersionInfo = basComm.eRetCode.ok

    End Function

End Module
