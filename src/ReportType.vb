''' <summary>
''' Two report kinds: atomic parts, or the full tree.
''' </summary>
Enum ReportType
    AtomicParts
    FullTree
End Enum
