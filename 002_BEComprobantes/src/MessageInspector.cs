/*
 * Provides a WCF endpoint behavior that, when applied to a client endpoint, registers an inspector
 * that writes every outgoing request and incoming reply message to the console.
 */
using System;
using System.ServiceModel;
using System.ServiceModel.Channels;
using System.ServiceModel.Description;
using System.ServiceModel.Dispatcher;

public class CustomMessageInspector : IClientMessageInspector
{
    public void AfterReceiveReply(ref Message reply, object correlationState)
    {
        Console.WriteLine("AfterReceive:");
        Console.WriteLine(reply.ToString());
    }

    public object BeforeSendRequest(ref Message request, IClientChannel channel)
    {
        Console.WriteLine("BeforeSend:");
        Console.WriteLine(request.ToString());
        // Returning null means AfterReceiveReply receives null as correlationState.
        return null;
    }
}

public class MessageInspector : IEndpointBehavior
{
    /// <summary>
    /// Only ApplyClientBehavior acts; the other behavior members do nothing.
    /// </summary>
    public void AddBindingParameters(ServiceEndpoint endpoint, System.ServiceModel.Channels.BindingParameterCollection bindingParameters)
    {
    }

    public void ApplyClientBehavior(ServiceEndpoint endpoint, ClientRuntime clientRuntime)
    {
        clientRuntime.ClientMessageInspectors
            .Add(new CustomMessageInspector());
    }

    public void ApplyDispatchBehavior(ServiceEndpoint endpoint, EndpointDispatcher endpointDispatcher)
    {
    }

    public void Validate(ServiceEndpoint endpoint)
    {
    }
}
