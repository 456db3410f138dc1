Imports PRIRORA.Harvest.Framework.CustomFormProcessing

Public Class ControllerBase
    Implements IController

    ''' <summary>
    ''' Satisfies IController with a no-op, for a controller that needs no startup work.
    ''' </summary>
    Public Sub OnInit(ByVal Args As ControllerArgs) Implements IController.OnInit

        'do nothing in the ctrlbase

    End Sub
    
End Class
