''' <summary>
''' Locates a Canvas control in the main Window and updates the Transform values 
''' </summary>
Public Structure UpdateUiLocation
    ''' <summary>
    ''' Canvas to locate within the Main Window
    ''' </summary>
    Public Canvas As System.Windows.Controls.Canvas
    ''' <summary>
    ''' New X location
    ''' </summary>
    Public X As Double
    ''' <summary>
    ''' New Y Location
    ''' </summary>
    Public Y As Double
End Structure
