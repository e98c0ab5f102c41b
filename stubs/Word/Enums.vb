' Stand-in for Word (Microsoft.Office.Interop.Word), a host program: the constants the callers use,
' with Word's values.

Namespace Microsoft.Office.Interop.Word

    Public Enum WdSaveFormat
        wdFormatDocument = 0
    End Enum

    Public Enum WdHeaderFooterIndex
        wdHeaderFooterPrimary = 1
    End Enum

    Public Enum WdCollapseDirection
        wdCollapseStart = 1
    End Enum

    Public Enum WdBreakType
        wdSectionBreakNextPage = 2
    End Enum

    Public Enum WdFieldType
        wdFieldNumPages = 26
        wdFieldPage = 33
    End Enum

    Public Enum WdParagraphAlignment
        wdAlignParagraphLeft = 0
        wdAlignParagraphCenter = 1
        wdAlignParagraphRight = 2
    End Enum

    Public Enum WdColor
        wdColorBlack = 0
        wdColorDarkRed = 128
        wdColorRed = 255
        wdColorOliveGreen = 13107
        wdColorGreen = 32768
        wdColorLime = 52377
        wdColorYellow = 65535
        wdColorPlum = 6697881
        wdColorDarkBlue = 8388608
        wdColorTeal = 8421376
        wdColorGray50 = 8421504
        wdColorGray25 = 12632256
        wdColorAqua = 13421619
        wdColorBlue = 16711680
        wdColorPink = 16711935
        wdColorWhite = 16777215
    End Enum

End Namespace
