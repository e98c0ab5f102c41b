''' <summary>
''' Panel slide moves: none at 0, right-panel moves 1 to 6 and bottom-panel moves 7 to 12; the
''' compound names describe two moves at once.
''' </summary>
Public Enum SlidePanelsType
    none
    RightPanelTopToMiddle
    RightPanelMiddleToBottomAndTopToMiddle
    RightPanelLowerToMiddle
    RightPanelMiddleToTopAndLowerToMiddle
    RightPanelMiddleToTop
    RightPanelMiddleToBottom
    BottomPanelRightToMiddle
    BottomPanelMiddleToLeftAndRightToMiddle
    BottomPanelLeftToMiddle
    BottomPanelMiddleToRightAndLeftToMiddle
    BottomPanelMiddleToRight
    BottomPanelMiddleToLeft
End Enum
