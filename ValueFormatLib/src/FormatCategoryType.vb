''' <summary>
''' Lists value format categories as integers 0 to 7, where MAX equals Text.
''' </summary>
Public Enum FormatCategoryType

    None = 0

    Angle = 1

    Currency = 2

    DateTime = 3

    Number = 4

    Percent = 5

    Phone = 6

    Text = 7

    MAX = 7

End Enum
