''' <summary>Which partition Form1.GetPartitionMediaType asks about: the boot or the system one.</summary>
Public Enum Partitiontype
    boot
    system
End Enum
