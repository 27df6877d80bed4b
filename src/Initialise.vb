''' <summary>
''' Declares shared types: two enumerations of named integer constants and two value structures, one
''' holding an Integer per named column and one holding filter switches.
''' </summary>
Public Enum ImageIndx
    Folder = 0
    iStart = 1
    iStop = 2
    FolderWithoutTime = 3
    FolderWithTime = 4

End Enum
Public Enum enuLanguage
    ''' <summary>
    ''' None is zero, so an enuLanguage variable that has not been assigned reads as None.
    ''' </summary>
    None = 0
    English = 1
    German = 2
End Enum

''' <summary>
''' Each field is an Integer that starts at zero, so an unassigned field matches the first index.
''' </summary>
Public Structure STR_COLUMN_IDS
    Dim Name As Integer
    Dim Ord_ID As Integer
    Dim Pro_ID As Integer
    Dim Vor_ID As Integer
    Dim Dat_ID As Integer
    Dim No As Integer
    Dim Note As Integer
    Dim tBegin_act As Integer
    Dim tEnd_act As Integer
    Dim Work_act As Integer
    Dim Capacity As Integer
    Dim Duration_act As Integer
    Dim Time_ID As Integer
    Dim Times As Integer
    Dim Level As Integer
    Dim Completed As Integer
    Dim CompletedPercent As Integer
    Dim Work_act_div_pld As Integer
    Dim LastModification As Integer
    Dim tBegin_pld As Integer
    Dim tEnd_pld As Integer
    Dim Work_pld As Integer
    Dim Worktime_Realtime As Integer
    Dim CompletedOld As Integer
    Dim CompletedPercentOld As Integer
End Structure

''' <summary>
''' A new STR_FILTER starts with every flag False and Level zero.
''' </summary>
Public Structure STR_FILTER
    Dim Running_Tasks As Boolean
    Dim Completed_Tasks As Boolean
    Dim ListDurationPerDay As Boolean
    Dim Level As Integer
    Dim TasksWith_Times As Boolean
    Dim TasksWithout_Times As Boolean
    Dim Parent_Times As Boolean
    Dim All_Times As Boolean
End Structure
