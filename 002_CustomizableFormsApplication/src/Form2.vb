' Defines a form that adds nothing, taking all its behavior from FormBase.
Imports CustomizableForms

Public Class Form2
    Inherits FormBase

End Class
