/*
 * Adds tolerant property access on top of Core.COMObject. Reads either return null or a
 * caller-supplied fallback instead of failing. Writes go through late-bound dispatch on the
 * wrapped COM object and ignore errors unless the caller asks to see them. Subclasses such as
 * IDObject and NameSpace build their property reads and writes on these helpers.
 */
using System;
using CYVETO.Framework.VSTO.Outlook.Core;
using System.Runtime.InteropServices;
using System.Reflection;
using Core = CYVETO.Framework.VSTO.Outlook.Core;
using CYVETO.Framework.VSTO.Outlook.Core.Exceptions;

namespace CYVETO.Framework.VSTO.Outlook
{
    public class COMObject : Core.COMObject
    {
        /// <summary>
        /// Captures a stack description starting one frame above this constructor, limited to
        /// DebugStackCount frames, and passes it to the base as debug information.
        /// </summary>
        protected COMObject(object o)
            : this(o, Core.Diagnostics.StackUtil.GetFrames(1, DebugStackCount))
        {
        }

        protected COMObject(object o, string DebugInfo)
            : base(o, DebugInfo)
        {
        }

        /// <summary>
        /// Hides the base reader. When throwException is false, any failure, including
        /// NetworkException, yields null instead of propagating.
        /// </summary>
        protected new object Prop(string property, bool throwException)
        {
            try
            {
                return base.Prop(property,throwException);
            }
            catch (NetworkException ex)
            {
                if (throwException)
                    throw ex;
                return null;
            }
            catch (Exception ex)
            {
                if (throwException)
                    throw ex;
                return null;
            }
        }

        /// <summary>
        /// Any exception from the base read returns the given value, so that value acts as a
        /// default when the property cannot be read.
        /// </summary>
        protected new object Prop(string property, object value)
        {
            try
            {
                return base.Prop(property, value);
            }
            catch
            {
                return value;
            }
        }

        protected void SetProp(string property, object value)
        {
            // Non-throwing write: a COMException from the dispatch call is swallowed.
            this.SetProp(property, value, false);
        }

        protected void SetProp(string property, object value, bool throwexception)
        {
            try
            {
                object[] args = new object[] { value };
                // A managed object has no dispatch put: it takes SetProperty, and an enum as
                // its property's own enum type, as COM would convert it.
                bool com = Marshal.IsComObject(comobj);
                PropertyInfo info = com || value == null ? null : comobj.GetType().GetProperty(property);
                if (info != null && info.PropertyType.IsEnum)
                    args[0] = Enum.ToObject(info.PropertyType, value);
                comobj.GetType().InvokeMember(
                        property,
                        BindingFlags.Public | BindingFlags.Instance | (com ? BindingFlags.PutDispProperty : BindingFlags.SetProperty),
                        null,
                        comobj,
                        args);
            }
            catch (Exception cex)
            {
                // A COM error, a failed setter or a missing property is dropped unless
                // throwexception asks for it; any other exception goes on.
                if (!(cex is System.Runtime.InteropServices.COMException || cex is TargetInvocationException || cex is MissingMemberException))
                    throw;
                if (throwexception)
                {
                    // Invoke errors arrive wrapped. An inner COMException is converted to the
                    // framework's exception type, and any other inner exception is rethrown
                    // unwrapped.
                    Exception inner = cex.InnerException ?? cex;
                    if (inner.GetType() == typeof(System.Runtime.InteropServices.COMException))
                    {
                        System.Runtime.InteropServices.COMException comException = (System.Runtime.InteropServices.COMException)inner;
                        throw CYVETO.Framework.VSTO.Outlook.Core.Exceptions.COMException.GetException("Could not get property \"" + property + "\"", comException); // wrap the exception in our type of COMException
                    }
                    else
                    {
                        throw inner;
                    }
                }
            }
        }
    }
}
