' Base class for the data objects. It implements change notification and IDataErrorInfo. Derived
' classes must supply the per-field check through the indexer, and may override [Error] to join
' the per-field messages.
Imports System.ComponentModel
Imports System.Runtime.CompilerServices

Public MustInherit Class NotifyPropertyChangedBaseClass
    Implements INotifyPropertyChanged, IDataErrorInfo

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' CallerMemberName fills in the calling property's name when none is passed. Exceptions thrown
    ''' by handlers are logged and are not passed on to the setter.
    ''' </summary>
    Protected Sub NotifyPropertyChanged(<CallerMemberName> Optional propertyName As String = Nothing)
        Try
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        Catch ex As Exception
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "bnNETWartungsvertragsConverter", $"Fehler beim Melden der Änderung von {propertyName}{vbCrLf}{ex.Message}", MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Forwards an existing event's sender and arguments without creating new ones. Unlike the
    ''' other overload, it does not catch handler exceptions.
    ''' </summary>
    Protected Sub NotifyPropertyChanged(sender As Object, e As PropertyChangedEventArgs)
        RaiseEvent PropertyChanged(sender, e)
    End Sub

    Default Public MustOverride ReadOnly Property FehleingabenFeldweisePrüfen(ByVal propertyName As String) As String Implements IDataErrorInfo.Item

    Public Overridable ReadOnly Property [Error] As String Implements IDataErrorInfo.Error
        Get
            Return String.Empty
        End Get
    End Property

End Class
