''' <summary>
''' Interface for the controllers.  Used for creating a strongly typed interface
''' between the controller and the view
''' </summary>
Public Interface IController


    ''' <summary>
    ''' When one view calls another, the principal view is characterized as the parent.  This
    ''' method captures the parent's Init event, allowing it to pass data to the view beneath it.  In
    ''' this instance, the parent's strongly typed interface is abstracted and so it only has access
    ''' to properties and methods exposed by IController.
    ''' </summary>
    Sub OnInit(ByVal Args As ControllerArgs)

End Interface
