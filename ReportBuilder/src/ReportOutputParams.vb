''' <summary>
''' What a report adds to each item heading. The bits are those of ElbeVik's DraftIncludeAction
''' (Notes = 1, Files = 2), since BuilderReport tests them against the draft's IncludeAction.
''' </summary>
<Flags()> _
Public Enum ReportOutputParams
    Note = 1
    Reference = 2
End Enum
