' Defines an abstract state holder whose subclasses store and return an object as their state, and
' a caretaker that keeps one holder through a read/write property.
Namespace VelvaVan
Public MustInherit Class MementoBase
    Public MustOverride Function SetState(ByVal State As Object) As MementoBase
    Public MustOverride Function GetState() As Object
End Class

Public Class SettingsCaretaker
    Private mMemento As MementoBase

    Public Property Memento() As MementoBase
        Get
            Return mMemento
        End Get
        Set(ByVal value As MementoBase)
            mMemento = value
        End Set
    End Property
End Class
End Namespace
