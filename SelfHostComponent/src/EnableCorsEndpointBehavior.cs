/*
 * Adds cross-origin support to a WCF endpoint. The behavior's one active hook registers a message
 * inspector on the dispatcher. That inspector flags OPTIONS requests when they arrive, then
 * rewrites or adds headers to the reply before it is sent. The value AfterReceiveRequest returns
 * is handed back to BeforeSendReply as correlationState, and that is how the two calls share
 * whether the request was a preflight.
 */
using System.Net;
using System.ServiceModel;
using System.ServiceModel.Channels;
using System.ServiceModel.Description;
using System.ServiceModel.Dispatcher;

namespace SelfHostComponent
{
    /// <summary>
    /// Lets web pages from other origins call the endpoint: every reply carries the CORS headers,
    /// and a preflight (OPTIONS) request is answered with an empty 200 reply.
    /// </summary>
    public class EnableCorsEndpointBehavior : IEndpointBehavior
    {
        public void AddBindingParameters(ServiceEndpoint endpoint, BindingParameterCollection bindingParameters)
        {
        }

        public void ApplyClientBehavior(ServiceEndpoint endpoint, ClientRuntime clientRuntime)
        {
        }

        public void ApplyDispatchBehavior(ServiceEndpoint endpoint, EndpointDispatcher endpointDispatcher)
        {
            // This runs when the host builds the endpoint's dispatcher, so every request to this
            // endpoint passes through the inspector from then on.
            endpointDispatcher.DispatchRuntime.MessageInspectors.Add(new CorsMessageInspector());
        }

        public void Validate(ServiceEndpoint endpoint)
        {
        }
    }

    class CorsMessageInspector : IDispatchMessageInspector
    {
        /// <returns>true for a preflight request</returns>
        public object AfterReceiveRequest(ref Message request, IClientChannel channel, InstanceContext instanceContext)
        {
            object property;
            // A request that carries no HTTP request property is never treated as a preflight.
            if (request.Properties.TryGetValue(HttpRequestMessageProperty.Name, out property))
            {
                return ((HttpRequestMessageProperty)property).Method == "OPTIONS";
            }
            return false;
        }

        public void BeforeSendReply(ref Message reply, object correlationState)
        {
            HttpResponseMessageProperty httpResponse;
            // The unboxing works because AfterReceiveRequest returns a bool on every path.
            if ((bool)correlationState)
            {
                // No operation takes OPTIONS, so the dispatcher's "method not allowed" reply is
                // replaced here.
                reply = Message.CreateMessage(MessageVersion.None, null);
                httpResponse = new HttpResponseMessageProperty();
                httpResponse.StatusCode = HttpStatusCode.OK;
                httpResponse.SuppressEntityBody = true;
                reply.Properties[HttpResponseMessageProperty.Name] = httpResponse;
            }
            else
            {
                object property;
                // A reply may have no HTTP response property yet, so one is created to give the
                // headers below a place to go.
                if (!reply.Properties.TryGetValue(HttpResponseMessageProperty.Name, out property))
                {
                    property = new HttpResponseMessageProperty();
                    reply.Properties[HttpResponseMessageProperty.Name] = property;
                }
                httpResponse = (HttpResponseMessageProperty)property;
            }

            // Both branches reach this point, so a preflight reply and a normal reply carry the
            // same three headers. The wildcard origin admits a page from any origin.
            httpResponse.Headers.Add("Access-Control-Allow-Origin", "*");
            httpResponse.Headers.Add("Access-Control-Allow-Methods", "GET, POST, OPTIONS");
            httpResponse.Headers.Add("Access-Control-Allow-Headers", "Content-Type, Accept");
        }
    }
}
