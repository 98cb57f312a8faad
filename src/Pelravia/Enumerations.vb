Namespace Pelravia.Bank.RetailBanking.Enumerations

    Public Enum eScreenMode
        None
        Insert
        Update
    End Enum

    ''' <summary>
    ''' Clear blanks a control's text; the other four set Visible or Enabled.
    ''' </summary>
    Public Enum eControlState
        Visible
        Hidden
        Enabled
        Disabled
        Clear
    End Enum

End Namespace
