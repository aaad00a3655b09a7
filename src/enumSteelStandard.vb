''' <summary>
''' Steel standards carry explicit values 0 to 5, so each member's number stays fixed even if the
''' declaration order changes.
''' </summary>
Public Enum enumSteelStandard
    EN10025_2 = 0
    EN10025_3 = 1
    EN10025_4 = 2
    EN10210_1 = 3
    EN10219_1 = 4
    EN10149_2 = 5
End Enum
