''' <summary>
''' Holds module-wide task state shared by every caller: string stimulus tables for practice, six
''' runs and a combined set, plus run and file names and response tallies.
''' </summary>
Module TaskData

    Public Stimuli_Practice(200, 3) As String
    Public Stimuli_Index As Short
    ''' <summary>
    ''' Bounds are upper indices, so each run table has 263 rows of four columns.
    ''' </summary>
    Public Stimuli_Run1(262, 3) As String
    Public Stimuli_Run2(262, 3) As String
    Public Stimuli_Run3(262, 3) As String
    Public Stimuli_Run4(262, 3) As String
    Public Stimuli_Run5(262, 3) As String
    Public Stimuli_Run6(262, 3) As String
    Public Stimuli_Total(262, 3) As String
    Public Run_Name As String
    Public Filename_Name As String
    Public line As String
    Public total_lures, total_lure_responses, total_lure_inhibitions, total_targets, total_target_responses, total_target_misses, total_random_responses As Integer

End Module
