using System;
using System.ServiceModel;
using System.ServiceModel.Channels;
using System.ServiceModel.Description;
using System.ServiceModel.Dispatcher;
using System.Threading.Tasks;
using Jaltazo.Common.Services.AcAd;
using Jaltazo.Common.Services.ARES;
using Jaltazo.Common.Services.Browser;
using Jaltazo.Common.Services.GstarCAD;
using Jaltazo.Common.Services.Revit;
using Jaltazo.Common.Services.SketchUp;

namespace Jaltazo.Common.Services
{
    /// <summary>
    /// Serves and reaches the contracts at the addresses of Const, one address a contract. Where
    /// named pipes are not to be had (Mono), the same service names go over net.tcp on this
    /// machine's loopback address, read from the settings (serviceKey under HKEY_CURRENT_USER),
    /// one port a contract counted from the first port.
    /// </summary>
    public static class Utilities
    {
        public const string serviceKey = @"SOFTWARE\Jaltazo\Shared\Services";
        public const string serviceLoopback = "Loopback";
        public const string servicePort = "Port";
        public const string serviceLoopbackDefault = "127.0.0.1";
        public const string servicePortDefault = "8760";

        static readonly Type[] contracts =
        {
            typeof(IJaltazoBrowserService), typeof(IJaltazoAcAdService), typeof(IJaltazoRevitService),
            typeof(IJaltazoARESService), typeof(IJaltazoSketchUpService), typeof(IJaltazoGstarCADService)
        };

        static readonly string[] addresses =
        {
            Const.BrowserServiceURL, Const.AcAdServiceURL, Const.RevitServiceURL,
            Const.ARESServiceURL, Const.SketchUpServiceURL, Const.GstarCADServiceURL
        };

        static bool UseNamedPipes
        {
            get { return Type.GetType("Mono.Runtime") == null; }
        }

        /// <summary>
        /// Opens a host of the service type on the address of contract T. On failure nothing is
        /// assigned and the exception goes to the caller.
        /// </summary>
        public static void StartService<T>(ref ServiceHost host, Type service)
        {
            var serviceHost = new ServiceHost(service, new Uri(GetAddress(typeof(T))));
            var endpoint = serviceHost.AddServiceEndpoint(typeof(T), CreateBinding(), "");
            AdaptTaskOperations(endpoint);
            serviceHost.Open();
            host = serviceHost;
        }

        /// <summary>
        /// A proxy for contract T at its address; nothing is reached until the first call.
        /// </summary>
        public static void GetService<T>(ref T service)
        {
            var factory = new ChannelFactory<T>(CreateBinding(), new EndpointAddress(GetAddress(typeof(T))));
            AdaptTaskOperations(factory.Endpoint);
            service = factory.CreateChannel();
        }

        static string GetAddress(Type contract)
        {
            int index = Array.IndexOf(contracts, contract);
            if (index < 0)
            {
                throw new ArgumentException("No service address for " + contract.FullName);
            }
            if (UseNamedPipes)
            {
                return addresses[index];
            }
            string host = Registry.GetChoise(serviceKey, serviceLoopback, serviceLoopbackDefault);
            int port = int.Parse(Registry.GetChoise(serviceKey, servicePort, servicePortDefault)) + index;
            return "net.tcp://" + host + ":" + port + "/" + new Uri(addresses[index]).AbsolutePath.TrimStart('/');
        }

        static Binding CreateBinding()
        {
            if (UseNamedPipes)
            {
                return new NetNamedPipeBinding();
            }
            return new NetTcpBinding(SecurityMode.None);
        }

        /// <summary>
        /// Mono's service model takes an operation returning Task for a plain one whose result is
        /// the Task object. There the service waits for the task and answers without a value,
        /// and the proxy hands the caller a finished task, as the Task-based operation does.
        /// </summary>
        static void AdaptTaskOperations(ServiceEndpoint endpoint)
        {
            if (UseNamedPipes)
            {
                return;
            }
            foreach (var operation in endpoint.Contract.Operations)
            {
                if (operation.SyncMethod != null && operation.SyncMethod.ReturnType == typeof(Task))
                {
                    operation.Behaviors.Add(new TaskOperationBehavior());
                }
            }
        }

        class TaskOperationBehavior : IOperationBehavior
        {
            public void AddBindingParameters(OperationDescription operationDescription, BindingParameterCollection bindingParameters)
            {
            }

            public void ApplyClientBehavior(OperationDescription operationDescription, ClientOperation clientOperation)
            {
                clientOperation.Formatter = new TaskReplyFormatter(clientOperation.Formatter);
            }

            public void ApplyDispatchBehavior(OperationDescription operationDescription, DispatchOperation dispatchOperation)
            {
                dispatchOperation.Invoker = new TaskWaitInvoker(dispatchOperation.Invoker);
            }

            public void Validate(OperationDescription operationDescription)
            {
            }
        }

        class TaskReplyFormatter : IClientMessageFormatter
        {
            readonly IClientMessageFormatter inner;

            public TaskReplyFormatter(IClientMessageFormatter inner)
            {
                this.inner = inner;
            }

            public Message SerializeRequest(MessageVersion messageVersion, object[] parameters)
            {
                return inner.SerializeRequest(messageVersion, parameters);
            }

            public object DeserializeReply(Message message, object[] parameters)
            {
                inner.DeserializeReply(message, parameters);
                return Task.FromResult(0);
            }
        }

        class TaskWaitInvoker : IOperationInvoker
        {
            readonly IOperationInvoker inner;

            public TaskWaitInvoker(IOperationInvoker inner)
            {
                this.inner = inner;
            }

            public bool IsSynchronous
            {
                get { return true; }
            }

            public object[] AllocateInputs()
            {
                return inner.AllocateInputs();
            }

            public object Invoke(object instance, object[] inputs, out object[] outputs)
            {
                var task = (Task)inner.Invoke(instance, inputs, out outputs);
                if (task != null)
                {
                    // A faulted task throws here and goes back to the caller as a fault.
                    task.GetAwaiter().GetResult();
                }
                return null;
            }

            public IAsyncResult InvokeBegin(object instance, object[] inputs, AsyncCallback callback, object state)
            {
                throw new NotSupportedException();
            }

            public object InvokeEnd(object instance, out object[] outputs, IAsyncResult result)
            {
                throw new NotSupportedException();
            }
        }
    }
}
