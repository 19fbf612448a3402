' Lets WCF configuration name AuthServiceBehavior as a behavior extension and build it from
' config.
Imports System.ServiceModel.Configuration


Public Class AuthBehaviorExtensionElementService
	Inherits BehaviorExtensionElement
	Public Overrides ReadOnly Property BehaviorType() As Type
		Get
			Return GetType(AuthServiceBehavior)
		End Get
	End Property

	Protected Overrides Function CreateBehavior() As Object
		' Each call returns a new instance, so no behavior object is shared between calls.
		Return New AuthServiceBehavior()
	End Function
End Class
