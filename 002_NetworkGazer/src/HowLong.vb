''' <summary>
''' Reminder that AllGridFullRpt shows while the stored activation key is the trial key.
''' </summary>
Public Class HowLong

End Class
