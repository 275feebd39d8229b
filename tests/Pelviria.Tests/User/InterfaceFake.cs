/*
 * Builds a transparent proxy for the interface T through RealProxy, so a test can pass Object
 * wherever T is expected. Each call on that proxy reaches Invoke, which records the method name
 * and arguments and answers from the function given to On under that name, or else with a default.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Runtime.Remoting.Messaging;
using System.Runtime.Remoting.Proxies;

namespace Pelviria.Tests.User
{
    /// <summary>
    /// Test double for an interface: each method answers by name from the function given to On
    /// (otherwise with its return type's default), and every call is recorded.
    /// </summary>
    public class InterfaceFake<T> : RealProxy where T : class
    {
        private readonly Dictionary<string, Func<object[], object>> _answers = new Dictionary<string, Func<object[], object>>();

        public InterfaceFake() : base(typeof(T))
        {
        }

        public T Object => (T) GetTransparentProxy();

        public List<(string Method, object[] Args)> Calls { get; } = new List<(string, object[])>();

        public InterfaceFake<T> On(string method, Func<object[], object> answer)
        {
            _answers[method] = answer;
            return this;
        }

        public object[][] ArgsOf(string method) => Calls.Where(c => c.Method == method).Select(c => c.Args).ToArray();

        public override IMessage Invoke(IMessage msg)
        {
            var call = (IMethodCallMessage) msg;
            Calls.Add((call.MethodName, call.Args));
            var returnType = ((MethodInfo) call.MethodBase).ReturnType;
            // Answers are found by name only, so overloads share one; void returns null, a null or
            // missing answer for a value type becomes its zero value, and no out or ref arguments
            // are set.
            var value = _answers.TryGetValue(call.MethodName, out var answer) ? answer(call.Args) : null;
            if (returnType == typeof(void)) value = null;
            else if (value == null && returnType.IsValueType) value = Activator.CreateInstance(returnType);
            return new ReturnMessage(value, null, 0, call.LogicalCallContext, call);
        }
    }
}
