' Provides shared helpers for a device-management UI. They pick a bundled icon for a device type
' at one of three sizes, turn byte counts and millisecond durations into readable text, map a
' device type to a display name, clean a string for use as one part of a Windows path, and test
' whether a file extension is a media format. ImageForiPod passes the size choice to one of three
' parallel private pickers, and each picker loads a new Bitmap by resource name. TimeString works
' out day, hour, minute and second counts. In verbose mode it builds a "dd:hh:mm:ss" string and
' hands it to TimeStringtoEnglish, which reads it back by character position, so the two must
' agree on that layout. No member keeps state between calls.
Imports PUCore.PUCoreConstants

''' <summary>
''' The class has no fields and every member is Shared, so callers use it without creating an
''' instance.
''' </summary>
Public Class iPodUtils

    ''' <summary>
    ''' Chooses which private picker ImageForiPod calls; the pickers add 16, 32 or 128 to their
    ''' resource names for Small16px, Medium32px and Large128px.
    ''' </summary>
    Enum ImageSize
        Small16px
        Medium32px
        Large128px
    End Enum

    ''' <summary>
    ''' kSimple gives clock text such as "1:02:05" or "1:05", kVerbose gives English words such as
    ''' "1 hour 2 minutes and 5 seconds", and kApprox gives a rounded phrase such as "about 2
    ''' minutes".
    ''' </summary>
    Enum TimeStringType
        kSimple
        kVerbose
        kApprox
    End Enum

    ''' <summary>
    ''' _theType is passed straight to the Bitmap(Type, String) constructor, which looks up the
    ''' named image among the manifest resources of that type's assembly, scoped by the type's
    ''' namespace. So callers must pass a type that sits beside the embedded PNGs. Each call returns
    ''' a new Bitmap that the caller owns and should dispose. Nothing here catches the exception the
    ''' constructor raises when a resource name is not found.
    ''' </summary>
    Public Shared Function ImageForiPod(_theType As Type, _iPodType As Int32, _imageSize As ImageSize) As Drawing.Image
        Select Case _imageSize
            Case ImageSize.Large128px
                Return LargeiPodImage(_theType, _iPodType)
            Case ImageSize.Medium32px
                Return MediumiPodImage(_theType, _iPodType)
            Case ImageSize.Small16px
                Return SmalliPodImage(_theType, _iPodType)
        End Select
        ' Reached only when _imageSize is not one of the three enum members, for example an
        ' integer cast to ImageSize, so callers must handle a Nothing result.
        Return Nothing
    End Function

    ''' <summary>
    ''' Picks the largest binary unit the value reaches and divides by powers of 1024. The
    ''' thresholds are 1024^4, 1024^3, 1024^2 and 1024. kb holds the value scaled to whichever unit
    ''' is chosen, not only kilobytes. Values under 1024 are written as whole bytes with no
    ''' decimals, for example 512 becomes "512 Bytes". Digit grouping and the decimal mark follow
    ''' the current culture, because Format is culture-aware.
    ''' </summary>
    Public Shared Function StorageString(_bytes As Long) As String
        Try
            Dim kb As Double
            Dim sSize As String = Nothing
            ' Zero and negative counts both come out as "0 Bytes", so a negative size is never
            ' shown.
            If _bytes <= 0 Then
                sSize = "0 Bytes"
            ElseIf _bytes >= 1099511627776 Then
                'tb
                kb = _bytes / 1024 / 1024 / 1024 / 1024
                ' The pattern "0.0#" keeps at least one and at most two decimals, so 1.5 is shown
                ' as "1.5" and 1.2345 as "1.23".
                sSize = Format(kb, "###,###,##0.0#") + " TB"
            ElseIf _bytes >= 1073741824 Then
                'gb
                kb = _bytes / 1024 / 1024 / 1024
                sSize = Format(kb, "###,###,##0.0#") + " GB"
            ElseIf _bytes >= 1048576 Then
                'mb
                kb = _bytes / 1024 / 1024
                ' Example: 1,572,864 bytes is at least 1,048,576 but under 1,073,741,824, so it is
                ' divided by 1024 twice to give 1.5 and shown as "1.5 MB".
                sSize = Format(kb, "###,###,##0.0#") + " MB"
            ElseIf _bytes >= 1024 Then
                'kb
                kb = _bytes / 1024
                sSize = Format(kb, "###,###,##0.0#") + " KB"
            Else
                'b
                sSize = Format(_bytes, "###,###,##0") + " Bytes"
            End If
            Return sSize
        Catch ex As Exception
            ' Any exception raised while formatting gives the text "unknown" instead of reaching
            ' the caller.
            Return "unknown"
        End Try
    End Function

    ''' <summary>
    ''' Milliseconds are first rounded to whole seconds and split into days, hours, minutes and
    ''' seconds. Those parts feed the verbose and simple formats. The approximate format works from
    ''' the unrounded millisecond value instead. A zero input returns early, before any of this
    ''' arithmetic.
    ''' </summary>
    Public Shared Function TimeString(_milliSeconds As Long, Optional _timeMode As TimeStringType = TimeStringType.kSimple) As String
        'different time string formats
        Try
            ' Zero returns "0" in both simple and verbose modes, so TimeStringtoEnglish never sees
            ' it. Small non-zero values still go through the arithmetic: 300 ms rounds to 0
            ' seconds and gives "0:00" in simple mode.
            If _milliSeconds = 0 Then
                Select Case _timeMode
                    Case TimeStringType.kApprox
                        Return "less than a minute"
                    Case Else
                        Return "0"
                End Select
            End If

            ' "/" gives a Double, and assigning it to a Long rounds to the nearest whole number,
            ' with ties going to the even number. So 1,500 ms becomes 2 seconds but 2,500 ms also
            ' becomes 2; the value is not truncated.
            Dim seconds As Long = _milliSeconds / 1000
            ' Whole days; the later lines take away what this has already counted.
            Dim iDays As Long = Math.Floor(seconds / (86400 / 1))
            Dim iHours As Long = Math.Floor(seconds / (3600 / 1)) - (iDays * 24)
            ' Takes the total hours, including those held in whole days, back out of the total
            ' minutes. Example: 3,725 s gives floor(62.08 - 60) = 2 minutes.
            Dim iMinutes As Long = Math.Floor(seconds / (60 / 1) - (((iHours + (iDays * 24))) * 60))
            ' From here on, seconds holds only the remainder within the current minute: 3,725
            ' becomes 5.
            seconds = seconds Mod 60
            Dim sTimeString As String = ""

            If seconds = 60 Then
                iMinutes += 1
                seconds = 0
            End If
            If iMinutes = 60 Then
                iMinutes = 0
                iHours += 1
            End If

            ' The "00" format pads days to at least two digits but allows more, for example "123"
            ' for 123 days. TimeStringtoEnglish finds the end of the days field by the first
            ' colon, so a wider days field still reads correctly.
            If _timeMode = TimeStringType.kVerbose Then
                sTimeString = Format$(iDays, "00") & ":" & Format$(iHours, "00") & ":" & Format$(iMinutes, "00") & ":" & Format$(seconds, "00")
                sTimeString = TimeStringtoEnglish(sTimeString)
            ElseIf _timeMode = TimeStringType.kApprox Then
                ' Uses the unrounded length in seconds. Under 50 s gives "less than a minute", and
                ' 50 s up to just under 80 s gives "about a minute". Longer spans are rounded up
                ' to whole minutes, or to whole hours once they pass 3,600 s.
                Dim sngLen As Double = (_milliSeconds / 1000)
                If sngLen < 50 Then
                    sTimeString = "less than a minute"
                ElseIf sngLen < 80 Then
                    sTimeString = "about a minute"
                ElseIf sngLen > 3600 Then
                    ' Example: 3,700 s divided by 3,600 is 1.03, which rounds up to 2, giving
                    ' "about 2 hours". Exactly 3,600 s does not take this branch; it gives "about
                    ' 60 minutes".
                    sTimeString = "about " & Math.Ceiling(sngLen / 60 / 60) & " hour" & IIf(Math.Ceiling(sngLen / 60 / 60) = 1, "", "s").ToString
                Else
                    ' Example: 90 s divided by 60 is 1.5, which rounds up to 2, giving "about 2
                    ' minutes". IIf returns an Object, hence the ToString before it is joined to
                    ' the text.
                    sTimeString = "about " & Math.Ceiling(sngLen / 60) & " minute" & IIf(Math.Ceiling(sngLen / 60) = 1, "", "s").ToString
                End If
            Else
                ' Days are folded into the hour count rather than shown on their own. For example,
                ' 90,000 s is 25 hours and gives "25:00:00". Minutes are padded to two digits only
                ' when an hour field comes before them.
                If (iHours + (iDays * 24)) <> 0 Then
                    sTimeString = Format$((iHours + (iDays * 24)), "0") & ":"

                    sTimeString = sTimeString & Format$(iMinutes, "00") & ":"
                Else
                    ' With no hours, minutes are not padded: 65 s gives "1:05".
                    sTimeString = Format$(iMinutes, "0") & ":"
                End If
                sTimeString = sTimeString & Format$((seconds), "00")
            End If

            Return sTimeString
        Catch ex As Exception
            ' Any exception in the conversions or formatting gives "unknown".
            Return "unknown" 'If not all info is correct; list unknown
        End Try
    End Function

    ''' <summary>
    ''' Expects the "dd:hh:mm:ss" layout built by TimeString's verbose branch and reads each field
    ''' by its offset from the first colon. Leading zero units are left out, while zero units after
    ''' a non-zero one are written out. Example: "00:01:02:05" gives "1 hour 2 minutes and 5
    ''' seconds". "01:00:00:30" gives "1 day 0 hours and 0 minutes and 30 seconds".
    ''' </summary>
    Private Shared Function TimeStringtoEnglish(sTimeString As String) As String
        Try
            Dim sConvString As String = ""
            ' iPos is the length of the days field, so hours start at iPos + 2, minutes at iPos +
            ' 5, and seconds are the last two characters. Input with no colon makes iPos -1; Left$
            ' then throws, and the Catch returns "unknown".
            Dim iPos As Int32 = InStr(sTimeString, ":") - 1
            Dim days As String = Left$(sTimeString, iPos)

            ' CLng throws on text that is not numeric, which also ends in the Catch.
            If CLng(days) <> 0 Then
                sConvString = CLng(days) & " day"
                If CLng(days) > 1 Then sConvString = sConvString & "s"
                sConvString = sConvString & " "
            End If

            ' Example: for "00:01:02:05", iPos is 2, so this reads the two characters from
            ' position 4, which are "01".
            Dim hours As String = Mid$(sTimeString, iPos + 2, 2)
            If CLng(hours) <> 0 Then
                sConvString = sConvString & " " & CLng(hours) & " hour"
                If CLng(hours) > 1 Then sConvString = sConvString & "s"
                sConvString = sConvString & " "
            Else
                ' A zero hour count is written out as "0 hours and " only when a day count came
                ' before it, so that no unit is skipped silently in the middle.
                If CLng(days) <> 0 Then
                    sConvString = IIf(Len(sConvString) > 0, sConvString & "0 hours and ", "")
                End If
            End If

            ' Example: for "00:01:02:05", this reads from position 7 and gets "02".
            Dim minutes As String = Mid$(sTimeString, iPos + 5, 2)
            Dim lMinutes As Integer = CInt(minutes)
            ' When the text built so far is empty, IIf returns "", so leading zero minutes are
            ' dropped and the result goes straight to the seconds.
            If minutes = "00" Then
                sConvString = IIf(Len(sConvString) > 0, sConvString & "0 minutes and ", "")
            Else
                Dim mString As String = IIf(lMinutes = 1, " minute", " minutes")
                ' Both IIf branches give the same text, so a non-zero minute count is always
                ' followed by " and " before the seconds.
                mString = IIf(Len(sConvString) > 0, mString & " and ", mString & " and ")
                sConvString = sConvString & Format$(lMinutes, "##") & mString
            End If

            ' lMinutes is reused here to hold the seconds value read from the last two characters.
            ' "#0" removes the leading zero, so "05" becomes "5". Any value other than exactly 1
            ' takes the plural, including "0 seconds".
            lMinutes = Val(Right$(sTimeString, 2))
            minutes = Format$(lMinutes, "#0")
            sConvString = sConvString & minutes & " second"
            If lMinutes <> 1 Then sConvString = sConvString & "s"

            Return sConvString.Trim
        Catch ex As Exception
            ' Any exception while parsing or joining the text gives "unknown".
            Return "unknown" 'If not all info is correct; list unknown
        End Try
    End Function

    ''' <summary>
    ''' Maps each device type value to its 128px resource name. MediumiPodImage and SmalliPodImage
    ''' follow the same case list with 32 and 16 suffixes, so a type added here must be added to all
    ''' three to get matching icons. A new Bitmap is built on every call.
    ''' </summary>
    Private Shared Function LargeiPodImage(theType As Type, _iPodType As Int32) As Drawing.Bitmap
        Select Case _iPodType
            Case iPodType.kiPodType1G
                Return New System.Drawing.Bitmap(theType, "iPod1G128.png")
            Case iPodType.kiPodType2G
                Return New System.Drawing.Bitmap(theType, "iPod2G128.png")
            Case iPodType.kiPodType3G
                Return New System.Drawing.Bitmap(theType, "iPod3G128.png")
            Case iPodType.kiPodType4G
                Return New System.Drawing.Bitmap(theType, "iPod4G128.png")
            Case iPodType.kiPodType4GColour
                Return New System.Drawing.Bitmap(theType, "iPod4GColor128.png")
            Case iPodType.kiPodType4GColourU2
                Return New System.Drawing.Bitmap(theType, "iPod4GU2Color128.png")
            Case iPodType.kiPodType4GU2
                Return New System.Drawing.Bitmap(theType, "iPod4GU2128.png")
            Case iPodType.kiPodType5GWhite
                Return New System.Drawing.Bitmap(theType, "iPod5GWhite128.png")
            Case iPodType.kiPodType5GBlack
                Return New System.Drawing.Bitmap(theType, "iPod5GBlack128.png")
            Case iPodType.kiPodType5GU2
                Return New System.Drawing.Bitmap(theType, "iPod5GU2128.png")
            Case iPodType.kiPodTypeClassicSilver
                Return New System.Drawing.Bitmap(theType, "iPodClassicSilver128.png")
            Case iPodType.kiPodTypeClassicBlack
                Return New System.Drawing.Bitmap(theType, "iPodClassicBlack128.png")
            Case iPodType.kiPodTypeTouch
                Return New System.Drawing.Bitmap(theType, "iPodTouch128.png")
            Case iPodType.kiPodTypeMiniBlue
                Return New System.Drawing.Bitmap(theType, "iPodMiniBlue128.png")
            Case iPodType.kiPodTypeMiniGold
                Return New System.Drawing.Bitmap(theType, "iPodMiniGold128.png")
            Case iPodType.kiPodTypeMiniGreen
                Return New System.Drawing.Bitmap(theType, "iPodMiniGreen128.png")
            Case iPodType.kiPodTypeMiniPink
                Return New System.Drawing.Bitmap(theType, "iPodMiniPink128.png")
            Case iPodType.kiPodTypeMiniSilver
                Return New System.Drawing.Bitmap(theType, "iPodMiniSilver128.png")
            Case iPodType.kiPodTypeNano1GBlack
                Return New System.Drawing.Bitmap(theType, "iPodNano1GBlack128.png")
            Case iPodType.kiPodTypeNano1GWhite
                Return New System.Drawing.Bitmap(theType, "iPodNano1GWhite128.png")
            Case iPodType.kiPodTypeNano2GBlack
                Return New System.Drawing.Bitmap(theType, "iPodNano2GBlack128.png")
            Case iPodType.kiPodTypeNano2GBlue
                Return New System.Drawing.Bitmap(theType, "iPodNano2GBlue128.png")
            Case iPodType.kiPodTypeNano2GGreen
                Return New System.Drawing.Bitmap(theType, "iPodNano2GGreen128.png")
            Case iPodType.kiPodTypeNano2GPink
                Return New System.Drawing.Bitmap(theType, "iPodNano2GPink128.png")
            Case iPodType.kiPodTypeNano2GRed
                Return New System.Drawing.Bitmap(theType, "iPodNano2GRed128.png")
            Case iPodType.kiPodTypeNano2GSilver
                Return New System.Drawing.Bitmap(theType, "iPodNano2GSilver128.png")
            Case iPodType.kiPodTypeNano3GBlack
                Return New System.Drawing.Bitmap(theType, "iPodNano3GBlack128.png")
            Case iPodType.kiPodTypeNano3GBlue
                Return New System.Drawing.Bitmap(theType, "iPodNano3GBlue128.png")
            Case iPodType.kiPodTypeNano3GGreen
                Return New System.Drawing.Bitmap(theType, "iPodNano3GGreen128.png")
            Case iPodType.kiPodTypeNano3GRed
                Return New System.Drawing.Bitmap(theType, "iPodNano3GRed128.png")
            Case iPodType.kiPodTypeNano3GPink
                Return New System.Drawing.Bitmap(theType, "iPodNano3GPink128.png")
            Case iPodType.kiPodTypeNano3GSilver
                Return New System.Drawing.Bitmap(theType, "iPodNano3GSilver128.png")
            Case iPodType.kiPodTypeNano4GSilver
                Return New System.Drawing.Bitmap(theType, "iPodNano4GSilver128.png")
            Case iPodType.kiPodTypeNano4GBlack
                Return New System.Drawing.Bitmap(theType, "iPodNano4GBlack128.png")
            Case iPodType.kiPodTypeNano4GPurple
                Return New System.Drawing.Bitmap(theType, "iPodNano4GPurple128.png")
            Case iPodType.kiPodTypeNano4GBlue
                Return New System.Drawing.Bitmap(theType, "iPodNano4GBlue128.png")
            Case iPodType.kiPodTypeNano4GGreen
                Return New System.Drawing.Bitmap(theType, "iPodNano4GGreen128.png")
            Case iPodType.kiPodTypeNano4GYellow
                Return New System.Drawing.Bitmap(theType, "iPodNano4GYellow128.png")
            Case iPodType.kiPodTypeNano4GOrange
                Return New System.Drawing.Bitmap(theType, "iPodNano4GOrange128.png")
            Case iPodType.kiPodTypeNano4GRed
                Return New System.Drawing.Bitmap(theType, "iPodNano4GRed128.png")
            Case iPodType.kiPodTypeNano4GPink
                Return New System.Drawing.Bitmap(theType, "iPodNano4GPink128.png")
            ' The nano 5th-generation cases load the 4th-generation resource of the same colour,
            ' so those models share icons.
            Case iPodType.kiPodTypeNano5GSilver
                Return New System.Drawing.Bitmap(theType, "iPodNano4GSilver128.png")
            Case iPodType.kiPodTypeNano5GBlack
                Return New System.Drawing.Bitmap(theType, "iPodNano4GBlack128.png")
            Case iPodType.kiPodTypeNano5GPurple
                Return New System.Drawing.Bitmap(theType, "iPodNano4GPurple128.png")
            Case iPodType.kiPodTypeNano5GBlue
                Return New System.Drawing.Bitmap(theType, "iPodNano4GBlue128.png")
            Case iPodType.kiPodTypeNano5GGreen
                Return New System.Drawing.Bitmap(theType, "iPodNano4GGreen128.png")
            Case iPodType.kiPodTypeNano5GYellow
                Return New System.Drawing.Bitmap(theType, "iPodNano4GYellow128.png")
            Case iPodType.kiPodTypeNano5GOrange
                Return New System.Drawing.Bitmap(theType, "iPodNano4GOrange128.png")
            Case iPodType.kiPodTypeNano5GRed
                Return New System.Drawing.Bitmap(theType, "iPodNano4GRed128.png")
            Case iPodType.kiPodTypeNano5GPink
                Return New System.Drawing.Bitmap(theType, "iPodNano4GPink128.png")
            Case iPodType.kiPodTypeShuffle1G
                Return New System.Drawing.Bitmap(theType, "iPodShuffle128.png")
            Case iPodType.kiPodTypeShuffle2GBlue
                Return New System.Drawing.Bitmap(theType, "iPodShuffle2GBlue128.png")
            Case iPodType.kiPodTypeShuffle2GGreen
                Return New System.Drawing.Bitmap(theType, "iPodShuffle2GGreen128.png")
            Case iPodType.kiPodTypeShuffle2GOrange
                Return New System.Drawing.Bitmap(theType, "iPodShuffle2GOrange128.png")
            Case iPodType.kiPodTypeShuffle2GPink
                Return New System.Drawing.Bitmap(theType, "iPodShuffle2GPink128.png")
            Case iPodType.kiPodTypeShuffle2GSilver
                Return New System.Drawing.Bitmap(theType, "iPodShuffle2GSilver128.png")
            ' The shuffle types named "25G" load resources named "Shuffle3G".
            Case iPodType.kiPodTypeShuffle25GPurple
                Return New System.Drawing.Bitmap(theType, "iPodShuffle3GPurple128.png")
            Case iPodType.kiPodTypeShuffle25GRed
                Return New System.Drawing.Bitmap(theType, "iPodShuffle3GRed128.png")
            ' The iPhone type shares the touch image.
            Case iPodType.kiPodTypeiPhone
                Return New System.Drawing.Bitmap(theType, "iPodTouch128.png")
            ' Covers value 0 and any value not listed. That includes types that
            ' FriendlyNameForiPod names but that have no case here, such as the shuffle 3rd and
            ' 4th generation and the nano 6th generation; all of these get the unknown icon.
            Case Else 'iPodType_unknown = 0 'Unknown type
                Return New System.Drawing.Bitmap(theType, "iPodUnknown128.png")
        End Select
    End Function

    ''' <summary>
    ''' The same mapping as LargeiPodImage, but with 32px resource names; the cases must stay in
    ''' step with the other two pickers.
    ''' </summary>
    Private Shared Function MediumiPodImage(theType As Type, _iPodType As Int32) As Drawing.Bitmap
        Select Case _iPodType
            Case iPodType.kiPodType1G
                Return New System.Drawing.Bitmap(theType, "iPod1G32.png")
            Case iPodType.kiPodType2G
                Return New System.Drawing.Bitmap(theType, "iPod2G32.png")
            Case iPodType.kiPodType3G
                Return New System.Drawing.Bitmap(theType, "iPod3G32.png")
            Case iPodType.kiPodType4G
                Return New System.Drawing.Bitmap(theType, "iPod4G32.png")
            Case iPodType.kiPodType4GColour
                Return New System.Drawing.Bitmap(theType, "iPod4GColor32.png")
            Case iPodType.kiPodType4GColourU2
                Return New System.Drawing.Bitmap(theType, "iPod4GU2Color32.png")
            Case iPodType.kiPodType4GU2
                Return New System.Drawing.Bitmap(theType, "iPod4GU232.png")
            Case iPodType.kiPodType5GWhite
                Return New System.Drawing.Bitmap(theType, "iPod5GWhite32.png")
            Case iPodType.kiPodType5GBlack
                Return New System.Drawing.Bitmap(theType, "iPod5GBlack32.png")
            Case iPodType.kiPodType5GU2
                Return New System.Drawing.Bitmap(theType, "iPod5GU232.png")
            Case iPodType.kiPodTypeClassicSilver
                Return New System.Drawing.Bitmap(theType, "iPodClassicSilver32.png")
            Case iPodType.kiPodTypeClassicBlack
                Return New System.Drawing.Bitmap(theType, "iPodClassicBlack32.png")
            Case iPodType.kiPodTypeTouch
                Return New System.Drawing.Bitmap(theType, "iPodTouch32.png")
            Case iPodType.kiPodTypeMiniBlue
                Return New System.Drawing.Bitmap(theType, "iPodMiniBlue32.png")
            Case iPodType.kiPodTypeMiniGold
                Return New System.Drawing.Bitmap(theType, "iPodMiniGold32.png")
            Case iPodType.kiPodTypeMiniGreen
                Return New System.Drawing.Bitmap(theType, "iPodMiniGreen32.png")
            Case iPodType.kiPodTypeMiniPink
                Return New System.Drawing.Bitmap(theType, "iPodMiniPink32.png")
            Case iPodType.kiPodTypeMiniSilver
                Return New System.Drawing.Bitmap(theType, "iPodMiniSilver32.png")
            Case iPodType.kiPodTypeNano1GBlack
                Return New System.Drawing.Bitmap(theType, "iPodNano1GBlack32.png")
            Case iPodType.kiPodTypeNano1GWhite
                Return New System.Drawing.Bitmap(theType, "iPodNano1GWhite32.png")
            Case iPodType.kiPodTypeNano2GBlack
                Return New System.Drawing.Bitmap(theType, "iPodNano2GBlack32.png")
            Case iPodType.kiPodTypeNano2GBlue
                Return New System.Drawing.Bitmap(theType, "iPodNano2GBlue32.png")
            Case iPodType.kiPodTypeNano2GGreen
                Return New System.Drawing.Bitmap(theType, "iPodNano2GGreen32.png")
            Case iPodType.kiPodTypeNano2GPink
                Return New System.Drawing.Bitmap(theType, "iPodNano2GPink32.png")
            Case iPodType.kiPodTypeNano2GRed
                Return New System.Drawing.Bitmap(theType, "iPodNano2GRed32.png")
            Case iPodType.kiPodTypeNano2GSilver
                Return New System.Drawing.Bitmap(theType, "iPodNano2GSilver32.png")
            Case iPodType.kiPodTypeNano3GBlack
                Return New System.Drawing.Bitmap(theType, "iPodNano3GBlack32.png")
            Case iPodType.kiPodTypeNano3GBlue
                Return New System.Drawing.Bitmap(theType, "iPodNano3GBlue32.png")
            Case iPodType.kiPodTypeNano3GGreen
                Return New System.Drawing.Bitmap(theType, "iPodNano3GGreen32.png")
            Case iPodType.kiPodTypeNano3GRed
                Return New System.Drawing.Bitmap(theType, "iPodNano3GRed32.png")
            Case iPodType.kiPodTypeNano3GSilver
                Return New System.Drawing.Bitmap(theType, "iPodNano3GSilver32.png")
            Case iPodType.kiPodTypeNano3GPink
                Return New System.Drawing.Bitmap(theType, "iPodNano3GPink32.png")
            Case iPodType.kiPodTypeNano4GSilver
                Return New System.Drawing.Bitmap(theType, "iPodNano4GSilver32.png")
            Case iPodType.kiPodTypeNano4GBlack
                Return New System.Drawing.Bitmap(theType, "iPodNano4GBlack32.png")
            Case iPodType.kiPodTypeNano4GPurple
                Return New System.Drawing.Bitmap(theType, "iPodNano4GPurple32.png")
            Case iPodType.kiPodTypeNano4GBlue
                Return New System.Drawing.Bitmap(theType, "iPodNano4GBlue32.png")
            Case iPodType.kiPodTypeNano4GGreen
                Return New System.Drawing.Bitmap(theType, "iPodNano4GGreen32.png")
            Case iPodType.kiPodTypeNano4GYellow
                Return New System.Drawing.Bitmap(theType, "iPodNano4GYellow32.png")
            Case iPodType.kiPodTypeNano4GOrange
                Return New System.Drawing.Bitmap(theType, "iPodNano4GOrange32.png")
            Case iPodType.kiPodTypeNano4GRed
                Return New System.Drawing.Bitmap(theType, "iPodNano4GRed32.png")
            Case iPodType.kiPodTypeNano4GPink
                Return New System.Drawing.Bitmap(theType, "iPodNano4GPink32.png")
            Case iPodType.kiPodTypeNano5GSilver
                Return New System.Drawing.Bitmap(theType, "iPodNano4GSilver32.png")
            Case iPodType.kiPodTypeNano5GBlack
                Return New System.Drawing.Bitmap(theType, "iPodNano4GBlack32.png")
            Case iPodType.kiPodTypeNano5GPurple
                Return New System.Drawing.Bitmap(theType, "iPodNano4GPurple32.png")
            Case iPodType.kiPodTypeNano5GBlue
                Return New System.Drawing.Bitmap(theType, "iPodNano4GBlue32.png")
            Case iPodType.kiPodTypeNano5GGreen
                Return New System.Drawing.Bitmap(theType, "iPodNano4GGreen32.png")
            Case iPodType.kiPodTypeNano5GYellow
                Return New System.Drawing.Bitmap(theType, "iPodNano4GYellow32.png")
            Case iPodType.kiPodTypeNano5GOrange
                Return New System.Drawing.Bitmap(theType, "iPodNano4GOrange32.png")
            Case iPodType.kiPodTypeNano5GRed
                Return New System.Drawing.Bitmap(theType, "iPodNano4GRed32.png")
            Case iPodType.kiPodTypeNano5GPink
                Return New System.Drawing.Bitmap(theType, "iPodNano4GPink32.png")
            Case iPodType.kiPodTypeShuffle1G
                Return New System.Drawing.Bitmap(theType, "iPodShuffle32.png")
            Case iPodType.kiPodTypeShuffle2GBlue
                Return New System.Drawing.Bitmap(theType, "iPodShuffle2GBlue32.png")
            Case iPodType.kiPodTypeShuffle2GGreen
                Return New System.Drawing.Bitmap(theType, "iPodShuffle2GGreen32.png")
            Case iPodType.kiPodTypeShuffle2GOrange
                Return New System.Drawing.Bitmap(theType, "iPodShuffle2GOrange32.png")
            Case iPodType.kiPodTypeShuffle2GPink
                Return New System.Drawing.Bitmap(theType, "iPodShuffle2GPink32.png")
            Case iPodType.kiPodTypeShuffle2GSilver
                Return New System.Drawing.Bitmap(theType, "iPodShuffle2GSilver32.png")
            Case iPodType.kiPodTypeShuffle25GPurple
                Return New System.Drawing.Bitmap(theType, "iPodShuffle3GPurple32.png")
            Case iPodType.kiPodTypeShuffle25GRed
                Return New System.Drawing.Bitmap(theType, "iPodShuffle3GRed32.png")
            Case iPodType.kiPodTypeiPhone
                Return New System.Drawing.Bitmap(theType, "iPodTouch32.png")
            Case Else 'iPodType_unknown = 0 'Unknown type
                Return New System.Drawing.Bitmap(theType, "iPodUnknown32.png")
        End Select
    End Function

    ''' <summary>
    ''' The same mapping as LargeiPodImage, but with 16px resource names; the cases must stay in
    ''' step with the other two pickers.
    ''' </summary>
    Private Shared Function SmalliPodImage(theType As Type, _iPodType As Int32) As Drawing.Bitmap
        Select Case _iPodType
            Case iPodType.kiPodType1G
                Return New System.Drawing.Bitmap(theType, "iPod1G16.png")
            Case iPodType.kiPodType2G
                Return New System.Drawing.Bitmap(theType, "iPod2G16.png")
            Case iPodType.kiPodType3G
                Return New System.Drawing.Bitmap(theType, "iPod3G16.png")
            Case iPodType.kiPodType4G
                Return New System.Drawing.Bitmap(theType, "iPod4G16.png")
            Case iPodType.kiPodType4GColour
                Return New System.Drawing.Bitmap(theType, "iPod4GColor16.png")
            Case iPodType.kiPodType4GColourU2
                Return New System.Drawing.Bitmap(theType, "iPod4GU2Color16.png")
            Case iPodType.kiPodType4GU2
                Return New System.Drawing.Bitmap(theType, "iPod4GU216.png")
            Case iPodType.kiPodType5GWhite
                Return New System.Drawing.Bitmap(theType, "iPod5GWhite16.png")
            Case iPodType.kiPodType5GBlack
                Return New System.Drawing.Bitmap(theType, "iPod5GBlack16.png")
            Case iPodType.kiPodType5GU2
                Return New System.Drawing.Bitmap(theType, "iPod5GU216.png")
            Case iPodType.kiPodTypeClassicSilver
                Return New System.Drawing.Bitmap(theType, "iPodClassicSilver16.png")
            Case iPodType.kiPodTypeClassicBlack
                Return New System.Drawing.Bitmap(theType, "iPodClassicBlack16.png")
            Case iPodType.kiPodTypeTouch
                Return New System.Drawing.Bitmap(theType, "iPodTouch16.png")
            Case iPodType.kiPodTypeMiniBlue
                Return New System.Drawing.Bitmap(theType, "iPodMiniBlue16.png")
            Case iPodType.kiPodTypeMiniGold
                Return New System.Drawing.Bitmap(theType, "iPodMiniGold16.png")
            Case iPodType.kiPodTypeMiniGreen
                Return New System.Drawing.Bitmap(theType, "iPodMiniGreen16.png")
            Case iPodType.kiPodTypeMiniPink
                Return New System.Drawing.Bitmap(theType, "iPodMiniPink16.png")
            Case iPodType.kiPodTypeMiniSilver
                Return New System.Drawing.Bitmap(theType, "iPodMiniSilver16.png")
            Case iPodType.kiPodTypeNano1GBlack
                Return New System.Drawing.Bitmap(theType, "iPodNano1GBlack16.png")
            Case iPodType.kiPodTypeNano1GWhite
                Return New System.Drawing.Bitmap(theType, "iPodNano1GWhite16.png")
            Case iPodType.kiPodTypeNano2GBlack
                Return New System.Drawing.Bitmap(theType, "iPodNano2GBlack16.png")
            Case iPodType.kiPodTypeNano2GBlue
                Return New System.Drawing.Bitmap(theType, "iPodNano2GBlue16.png")
            Case iPodType.kiPodTypeNano2GGreen
                Return New System.Drawing.Bitmap(theType, "iPodNano2GGreen16.png")
            Case iPodType.kiPodTypeNano2GPink
                Return New System.Drawing.Bitmap(theType, "iPodNano2GPink16.png")
            Case iPodType.kiPodTypeNano2GRed
                Return New System.Drawing.Bitmap(theType, "iPodNano2GRed16.png")
            Case iPodType.kiPodTypeNano2GSilver
                Return New System.Drawing.Bitmap(theType, "iPodNano2GSilver16.png")
            Case iPodType.kiPodTypeNano3GBlack
                Return New System.Drawing.Bitmap(theType, "iPodNano3GBlack16.png")
            Case iPodType.kiPodTypeNano3GBlue
                Return New System.Drawing.Bitmap(theType, "iPodNano3GBlue16.png")
            Case iPodType.kiPodTypeNano3GGreen
                Return New System.Drawing.Bitmap(theType, "iPodNano3GGreen16.png")
            Case iPodType.kiPodTypeNano3GRed
                Return New System.Drawing.Bitmap(theType, "iPodNano3GRed16.png")
            Case iPodType.kiPodTypeNano3GPink
                Return New System.Drawing.Bitmap(theType, "iPodNano3GPink16.png")
            Case iPodType.kiPodTypeNano3GSilver
                Return New System.Drawing.Bitmap(theType, "iPodNano3GSilver16.png")
            Case iPodType.kiPodTypeNano4GSilver
                Return New System.Drawing.Bitmap(theType, "iPodNano4GSilver16.png")
            Case iPodType.kiPodTypeNano4GBlack
                Return New System.Drawing.Bitmap(theType, "iPodNano4GBlack16.png")
            Case iPodType.kiPodTypeNano4GPurple
                Return New System.Drawing.Bitmap(theType, "iPodNano4GPurple16.png")
            Case iPodType.kiPodTypeNano4GBlue
                Return New System.Drawing.Bitmap(theType, "iPodNano4GBlue16.png")
            Case iPodType.kiPodTypeNano4GGreen
                Return New System.Drawing.Bitmap(theType, "iPodNano4GGreen16.png")
            Case iPodType.kiPodTypeNano4GYellow
                Return New System.Drawing.Bitmap(theType, "iPodNano4GYellow16.png")
            Case iPodType.kiPodTypeNano4GOrange
                Return New System.Drawing.Bitmap(theType, "iPodNano4GOrange16.png")
            Case iPodType.kiPodTypeNano4GRed
                Return New System.Drawing.Bitmap(theType, "iPodNano4GRed16.png")
            Case iPodType.kiPodTypeNano4GPink
                Return New System.Drawing.Bitmap(theType, "iPodNano4GPink16.png")
            Case iPodType.kiPodTypeNano5GSilver
                Return New System.Drawing.Bitmap(theType, "iPodNano4GSilver16.png")
            Case iPodType.kiPodTypeNano5GBlack
                Return New System.Drawing.Bitmap(theType, "iPodNano4GBlack16.png")
            Case iPodType.kiPodTypeNano5GPurple
                Return New System.Drawing.Bitmap(theType, "iPodNano4GPurple16.png")
            Case iPodType.kiPodTypeNano5GBlue
                Return New System.Drawing.Bitmap(theType, "iPodNano4GBlue16.png")
            Case iPodType.kiPodTypeNano5GGreen
                Return New System.Drawing.Bitmap(theType, "iPodNano4GGreen16.png")
            Case iPodType.kiPodTypeNano5GYellow
                Return New System.Drawing.Bitmap(theType, "iPodNano4GYellow16.png")
            Case iPodType.kiPodTypeNano5GOrange
                Return New System.Drawing.Bitmap(theType, "iPodNano4GOrange16.png")
            Case iPodType.kiPodTypeNano5GRed
                Return New System.Drawing.Bitmap(theType, "iPodNano4GRed16.png")
            Case iPodType.kiPodTypeNano5GPink
                Return New System.Drawing.Bitmap(theType, "iPodNano4GPink16.png")
            Case iPodType.kiPodTypeShuffle1G
                Return New System.Drawing.Bitmap(theType, "iPodShuffle16.png")
            Case iPodType.kiPodTypeShuffle2GBlue
                Return New System.Drawing.Bitmap(theType, "iPodShuffle2GBlue16.png")
            Case iPodType.kiPodTypeShuffle2GGreen
                Return New System.Drawing.Bitmap(theType, "iPodShuffle2GGreen16.png")
            Case iPodType.kiPodTypeShuffle2GOrange
                Return New System.Drawing.Bitmap(theType, "iPodShuffle2GOrange16.png")
            Case iPodType.kiPodTypeShuffle2GPink
                Return New System.Drawing.Bitmap(theType, "iPodShuffle2GPink16.png")
            Case iPodType.kiPodTypeShuffle2GSilver
                Return New System.Drawing.Bitmap(theType, "iPodShuffle2GSilver16.png")
            Case iPodType.kiPodTypeShuffle25GPurple
                Return New System.Drawing.Bitmap(theType, "iPodShuffle3GPurple16.png")
            Case iPodType.kiPodTypeShuffle25GRed
                Return New System.Drawing.Bitmap(theType, "iPodShuffle3GRed16.png")
            Case iPodType.kiPodTypeiPhone
                Return New System.Drawing.Bitmap(theType, "iPodTouch16.png")
            Case Else 'iPodType_unknown = 0 'Unknown type
                Return New System.Drawing.Bitmap(theType, "iPodUnknown16.png")
        End Select
    End Function

    ''' <summary>
    ''' Takes the typed enum rather than the Int32 used by the image pickers. It lists more types
    ''' than those pickers, so a device can have a specific name while still showing the unknown
    ''' icon.
    ''' </summary>
    Public Shared Function FriendlyNameForiPod(_iPodType As iPodType) As String
        Select Case _iPodType
            Case iPodType.kiPodType1G
                Return "1st Generation (Scroll Wheel)"
            Case iPodType.kiPodType2G
                Return "2nd Generation (Touch Wheel)"
            Case iPodType.kiPodType3G
                Return "3rd Generation (Click Wheel)"
            Case iPodType.kiPodType4G
                Return "4th Generation"
            Case iPodType.kiPodType4GU2
                Return "4th Generation U2 Edition"
            Case iPodType.kiPodType4GColour
                Return "4th Generation (Colour Display)"
            Case iPodType.kiPodType4GColourU2
                Return "4th Generation U2 Edition (Colour Display)"
            Case iPodType.kiPodType5GBlack
                Return "5th Generation (Black)"
            Case iPodType.kiPodType5GWhite
                Return "5th Generation (White)"
            Case iPodType.kiPodType5GU2
                Return "5th Generation U2 Edition"
            Case iPodType.kiPodTypeClassicBlack
                Return "iPod classic (Black)"
            Case iPodType.kiPodTypeClassicSilver
                Return "iPod classic (Silver)"
            Case iPodType.kiPodTypeTouch
                Return "iPod touch"
            Case iPodType.kiPodTypeiPhone
                Return "iPhone"
            Case iPodType.kiPodTypeShuffle1G
                Return "iPod shuffle 1st Generation"
            Case iPodType.kiPodTypeShuffle2GSilver
                Return "iPod shuffle 2nd Generation (Silver)"
            Case iPodType.kiPodTypeShuffle2GBlue
                Return "iPod shuffle 2nd Generation (Blue)"
            Case iPodType.kiPodTypeShuffle2GGreen
                Return "iPod shuffle 2nd Generation (Green)"
            Case iPodType.kiPodTypeShuffle2GOrange
                Return "iPod shuffle 2nd Generation (Orange)"
            Case iPodType.kiPodTypeShuffle2GPink
                Return "iPod shuffle 2nd Generation (Pink)"
            Case iPodType.kiPodTypeShuffle25GPurple
                Return "iPod shuffle 2nd Generation (Purple)"
            Case iPodType.kiPodTypeShuffle25GRed
                Return "iPod shuffle 2nd Generation (Red)"
            Case iPodType.kiPodTypeShuffle3GSilver
                Return "iPod shuffle 3rd Generation (Silver)"
            Case iPodType.kiPodTypeShuffle3GBlack
                Return "iPod shuffle 3rd Generation (Black)"
            Case iPodType.kiPodTypeShuffle3GBlue
                Return "iPod shuffle 3rd Generation (Blue)"
            Case iPodType.kiPodTypeShuffle3GGreen
                Return "iPod shuffle 3rd Generation (Green)"
            Case iPodType.kiPodTypeShuffle3GPink
                Return "iPod shuffle 3rd Generation (Pink)"
            Case iPodType.kiPodTypeShuffle3GPolishedSteel
                Return "iPod shuffle 3rd Generation (Polished Steel)"
            Case iPodType.kiPodTypeShuffle4GSilver
                Return "iPod shuffle 4th Generation (Silver)"
            Case iPodType.kiPodTypeShuffle4GBlue
                Return "iPod shuffle 4th Generation (Blue)"
            Case iPodType.kiPodTypeShuffle4GGreen
                Return "iPod shuffle 4th Generation (Green)"
            Case iPodType.kiPodTypeShuffle4GOrange
                Return "iPod shuffle 4th Generation (Orange)"
            Case iPodType.kiPodTypeShuffle4GPink
                Return "iPod shuffle 4th Generation (Pink)"
            Case iPodType.kiPodTypeMiniSilver
                Return "iPod mini (Silver)"
            Case iPodType.kiPodTypeMiniGold
                Return "iPod mini (Gold)"
            Case iPodType.kiPodTypeMiniBlue
                Return "iPod mini (Blue)"
            Case iPodType.kiPodTypeMiniGreen
                Return "iPod mini (Green)"
            Case iPodType.kiPodTypeMiniPink
                Return "iPod mini (Pink)"
            Case iPodType.kiPodTypeNano1GBlack
                Return "iPod nano 1st Generation (Black)"
            Case iPodType.kiPodTypeNano1GWhite
                Return "iPod nano 1st Generation (White)"
            Case iPodType.kiPodTypeNano2GSilver
                Return "iPod nano 1st Generation (Silver)"
            Case iPodType.kiPodTypeNano2GBlack
                Return "iPod nano 2nd Generation (Black)"
            Case iPodType.kiPodTypeNano2GBlue
                Return "iPod nano 2nd Generation (Blue)"
            Case iPodType.kiPodTypeNano2GGreen
                Return "iPod nano 2nd Generation (Green)"
            Case iPodType.kiPodTypeNano2GPink
                Return "iPod nano 2nd Generation (Pink)"
            Case iPodType.kiPodTypeNano2GRed
                Return "iPod nano 2nd Generation (Red)"
            Case iPodType.kiPodTypeNano3GSilver
                Return "iPod nano 3rd Generation (Silver)"
            Case iPodType.kiPodTypeNano3GBlue
                Return "iPod nano 3rd Generation (Blue)"
            Case iPodType.kiPodTypeNano3GBlack
                Return "iPod nano 3rd Generation (Black)"
            Case iPodType.kiPodTypeNano3GGreen
                Return "iPod nano 3rd Generation (Green)"
            Case iPodType.kiPodTypeNano3GPink
                Return "iPod nano 3rd Generation (Pink)"
            Case iPodType.kiPodTypeNano3GRed
                Return "iPod nano 3rd Generation (Red)"
            Case iPodType.kiPodTypeNano4GSilver
                Return "iPod nano 4th Generation (Silver)"
            Case iPodType.kiPodTypeNano4GBlack
                Return "iPod nano 4th Generation (Black)"
            Case iPodType.kiPodTypeNano4GPurple
                Return "iPod nano 4th Generation (Purple)"
            Case iPodType.kiPodTypeNano4GBlue
                Return "iPod nano 4th Generation (Blue)"
            Case iPodType.kiPodTypeNano4GGreen
                Return "iPod nano 4th Generation (Green)"
            Case iPodType.kiPodTypeNano4GYellow
                Return "iPod nano 4th Generation (Yellow)"
            Case iPodType.kiPodTypeNano4GOrange
                Return "iPod nano 4th Generation (Orange)"
            Case iPodType.kiPodTypeNano4GRed
                Return "iPod nano 4th Generation (Red)"
            Case iPodType.kiPodTypeNano4GPink
                Return "iPod nano 4th Generation (Pink)"
            Case iPodType.kiPodTypeNano5GSilver
                Return "iPod nano 5th Generation (Silver)"
            Case iPodType.kiPodTypeNano5GBlack
                Return "iPod nano 5th Generation (Black)"
            Case iPodType.kiPodTypeNano5GPurple
                Return "iPod nano 5th Generation (Purple)"
            Case iPodType.kiPodTypeNano5GBlue
                Return "iPod nano 5th Generation (Blue)"
            Case iPodType.kiPodTypeNano5GGreen
                Return "iPod nano 5th Generation (Green)"
            Case iPodType.kiPodTypeNano5GYellow
                Return "iPod nano 5th Generation (Yellow)"
            Case iPodType.kiPodTypeNano5GOrange
                Return "iPod nano 5th Generation (Orange)"
            Case iPodType.kiPodTypeNano5GRed
                Return "iPod nano 5th Generation (Red)"
            Case iPodType.kiPodTypeNano5GPink
                Return "iPod nano 5th Generation (Pink)"
            Case iPodType.kiPodTypeNano6GSilver
                Return "iPod nano 6th Generation (Silver)"
            Case iPodType.kiPodTypeNano6GGraphite
                Return "iPod nano 6th Generation (Graphite)"
            Case iPodType.kiPodTypeNano6GBlue
                Return "iPod nano 6th Generation (Blue)"
            Case iPodType.kiPodTypeNano6GGreen
                Return "iPod nano 6th Generation (Green)"
            Case iPodType.kiPodTypeNano6GOrange
                Return "iPod nano 6th Generation (Orange)"
            Case iPodType.kiPodTypeNano6GPink
                Return "iPod nano 6th Generation (Pink)"
            Case iPodType.kiPodTypeNano6GRed
                Return "iPod nano 6th Generation (Red)"
            ' Any value not listed, including 0, gives "Unknown".
            Case Else
                Return "Unknown"
        End Select
    End Function

    ''' <summary>
    ''' Cleans one path segment, such as a file or folder name, and limits its length so that the
    ''' segment plus the previousPathLength characters before it stays within a 250-character
    ''' budget. A null input gives Nothing. Other input is rewritten, cut to length, stripped of
    ''' trailing dots and then trimmed of spaces.
    ''' </summary>
    Public Shared Function MakePathWindowsSafe(theString As String, previousPathLength As Int32) As String
        If theString IsNot Nothing Then
            Dim cleanString As String = theString
            ' Characters Windows forbids in file names are either removed or swapped for a
            ' look-alike, so the segment stays readable. For example, "AC/DC: Live?" becomes
            ' "AC-DC- Live".
            cleanString = cleanString.Replace(":", "-")
            cleanString = cleanString.Replace("*", "")
            cleanString = cleanString.Replace("?", "")
            cleanString = cleanString.Replace("/", "-")
            cleanString = cleanString.Replace("\", "-")
            ' Chr(34) is the double-quote character, which is removed entirely.
            cleanString = cleanString.Replace(Chr(34), "")
            cleanString = cleanString.Replace("<", "(")
            cleanString = cleanString.Replace(">", ")")
            cleanString = cleanString.Replace("|", "")
            ' The replacements from here on also change &, [, ], = and ;, which Windows does allow
            ' in file names.
            cleanString = cleanString.Replace("&", "+")
            cleanString = cleanString.Replace("[", "(")
            cleanString = cleanString.Replace("]", ")")
            cleanString = cleanString.Replace("=", "-")
            cleanString = cleanString.Replace(";", "-")
            ' Example: a parent path of 200 characters leaves 50 characters for this segment.
            Dim maxPathLength As Integer = 250 - previousPathLength
            ' When the parent path leaves fewer than 5 characters, the limit falls back to a full
            ' 250 rather than cutting the name to almost nothing. For example, a parent of 248
            ' characters would leave 2, so 250 is used. In that case the joined path can go over
            ' the budget.
            If maxPathLength < 5 Then maxPathLength = 250
            ' The cut happens before trailing dots are stripped, so the result can end up shorter
            ' than the limit.
            If (Len(cleanString) > maxPathLength) Then cleanString = Left(cleanString, maxPathLength)
Loop1:
            ' Repeats until the last character is not a dot, so "Song..." becomes "Song". An empty
            ' or all-dot string ends as "", because Right of "" is "" and the loop stops.
            If (Right(cleanString, 1) = ".") Then
                cleanString = Left(cleanString, Len(cleanString) - 1)
                GoTo Loop1
            End If
            ' Spaces are trimmed only after the dot loop, so a dot counts as trailing only when it
            ' is the very last character before trimming.
            Return Trim(cleanString)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Judges by file extension only; the file is not opened or checked to exist.
    ''' </summary>
    Public Shared Function FileIsMedia(filePath As String) As Boolean
        ' Null, empty and whitespace-only paths are treated as not media.
        If String.IsNullOrWhiteSpace(filePath) Then
            Return False
        Else
            ' The leading dot is removed before the comparison. A path with no extension gives "",
            ' which falls to Case Else.
            Dim ext As String = IO.Path.GetExtension(filePath).Replace(".", "")
            ' The string match follows the project's Option Compare setting; under the default
            ' Binary setting it is case-sensitive, so "SONG.MP3" is not treated as media.
            Select Case ext
                Case "mov", "mp3", "wav", "aif", "aiff", "aifc", _
                    "mp2", "mpg", "mpga", "aa", "mov", "m4a", _
                    "m4p", "m4b", "m4v", "m4r"
                    Return True
                Case Else
                    Return False
            End Select
        End If
    End Function


End Class
