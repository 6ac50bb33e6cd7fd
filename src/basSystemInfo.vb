''' <summary>
''' Windows version of the running system.
''' </summary>
Module basSystemInfo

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
    ''' OSバージョンの取得。Windows XP reports itself as NT 5.1 (5.2 for the 64-bit edition);
    ''' pGetOSVersionEX gives the text after "NT", e.g. " 5.1.2600 Sp 3".
    ''' </summary>
    Public Function pGetOSVersionInfo(ByRef rInf As pinfOs) As eRetCode
        If pGetOSVersionEX(eOsVerReturn.rShout) Like " 5.[12]*" Then
            rInf.OSver = eOsVersion.winXP
        Else
            rInf.OSver = eOsVersion.other
        End If
        pGetOSVersionInfo = eRetCode.ok
    End Function

End Module
