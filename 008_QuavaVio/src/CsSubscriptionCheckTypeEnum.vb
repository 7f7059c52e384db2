''' <summary>
''' Subscription check triggers: ApplicationLoad 0, SubscriptionWindow 1 and Timer 2.
''' </summary>
Public Enum CsSubscriptionCheckTypeEnum
    ApplicationLoad
    SubscriptionWindow
    Timer
End Enum
