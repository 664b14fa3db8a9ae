using System;
using System.ServiceModel.Description;
using System.ServiceModel.Dispatcher;
using System.Threading;

namespace WellaBex.Integration.Outlook.WcfInfrastructure
{
    /// <summary>
    /// Runs the marked service operation on its own single-threaded-apartment thread and waits for it, since
    /// Outlook's object model (and any form it shows) wants an STA caller while WCF calls arrive on MTA pool threads.
    /// </summary>
    [AttributeUsage(AttributeTargets.Method)]
    public sealed class STAOperationBehaviorAttribute : Attribute, IOperationBehavior
    {
        public void AddBindingParameters(OperationDescription operationDescription, System.ServiceModel.Channels.BindingParameterCollection bindingParameters)
        {
        }

        public void ApplyClientBehavior(OperationDescription operationDescription, ClientOperation clientOperation)
        {
        }

        public void ApplyDispatchBehavior(OperationDescription operationDescription, DispatchOperation dispatchOperation)
        {
            dispatchOperation.Invoker = new STAInvoker(dispatchOperation.Invoker);
        }

        public void Validate(OperationDescription operationDescription)
        {
        }

        private sealed class STAInvoker : IOperationInvoker
        {
            private readonly IOperationInvoker inner;

            public STAInvoker(IOperationInvoker inner)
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
                if (Thread.CurrentThread.GetApartmentState() == ApartmentState.STA)
                {
                    return inner.Invoke(instance, inputs, out outputs);
                }
                object result = null;
                object[] outs = null;
                Exception error = null;
                // The WCF operation context is thread-bound, so it is carried over to the STA thread.
                var context = System.ServiceModel.OperationContext.Current;
                var thread = new Thread(() =>
                {
                    var previous = System.ServiceModel.OperationContext.Current;
                    System.ServiceModel.OperationContext.Current = context;
                    try
                    {
                        result = inner.Invoke(instance, inputs, out outs);
                    }
                    catch (Exception ex)
                    {
                        error = ex;
                    }
                    finally
                    {
                        System.ServiceModel.OperationContext.Current = previous;
                    }
                });
                thread.SetApartmentState(ApartmentState.STA);
                thread.IsBackground = true;
                thread.Start();
                thread.Join();
                if (error != null)
                {
                    System.Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(error).Throw();
                }
                outputs = outs;
                return result;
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
