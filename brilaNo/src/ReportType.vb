''' <summary>
''' Report kinds numbered 1 to 8, with SelectedCombination last.
''' </summary>
Public Enum ReportType
    EntityTree = 1
    AttributeSummary
    AttributeDerivationSummary
    ReferenceFileSummary
    GlobalVariableSummary
    LocalVariableSummary
    EntitySummary
    SelectedCombination
End Enum
