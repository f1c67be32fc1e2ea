// Stand-in for COM+ (System.EnterpriseServices), a Windows host that is not rebuilt here. It holds
// only the members that the components use, lets them run, and does no transaction work: a vote
// to commit or abort changes nothing, and every database call commits on its own.
using System;

namespace System.EnterpriseServices
{
    public enum TransactionOption { Required }

    [AttributeUsage(AttributeTargets.Class)]
    public sealed class TransactionAttribute : Attribute
    {
        public TransactionAttribute(TransactionOption val) { }
    }

    [AttributeUsage(AttributeTargets.Method)]
    public sealed class AutoCompleteAttribute : Attribute { }

    public class ServicedComponent
    {
        public void Dispose() { }
    }

    public static class ContextUtil
    {
        public static void SetComplete() { }
        public static void SetAbort() { }
    }
}
