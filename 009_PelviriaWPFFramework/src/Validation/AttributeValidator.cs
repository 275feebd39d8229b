/*
 * Runs DataAnnotations validation one property at a time and tracks which properties currently
 * fail. A failure records a message under the property name, reports it through IUserNotification
 * when one exists, and rethrows so the caller stops. A later passing check of the same property
 * removes its entry, so ErrorCount is the number of properties whose last check failed.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel.DataAnnotations;
using Pelviria.WPF.Framework.Notifications;

namespace Pelviria.WPF.Framework.Validation
{
    public class AttributeValidator : IAttributeValidator
    {
        private readonly IUserNotification _userNotification;
        private Dictionary<string, string> ErrorList { get;  }

        public AttributeValidator(IUserNotification userNotification)
        {
            _userNotification = userNotification;
            ErrorList = new Dictionary<string, string>();
        }

        public virtual void ValidateProperty(object sender, string propertyName, object value,bool isInDesignMode = false)
        {
            // Without a notifier, and outside design mode, it fails before validating anything.
            if (_userNotification == null && !isInDesignMode)
            {
                throw new Exception("IUserNotification must be passed into constructor of derived class!");
            }

            var context = new ValidationContext(sender, null, null);
            context.MemberName = propertyName;

            try
            {
                Validator.ValidateProperty(value, context);
            }
            catch (Exception e)
            {
                // Only the first message for a property is kept; a repeated failure does not
                // replace it.
                if (!ErrorList.ContainsKey(propertyName))
                {
                    ErrorList.Add(propertyName, e.Message);
                }
                _userNotification?.PresentErrorMessageToUser("Validation Error",e.Message); 

                throw;
            }

            if (ErrorList.ContainsKey(propertyName))
            {
                ErrorList.Remove(propertyName);
            }
        }

        public int ErrorCount()
        {
            return ErrorList.Count;
        }
    }
}
