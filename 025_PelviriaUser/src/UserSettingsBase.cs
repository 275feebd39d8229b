/*
 * Persists each public property of the runtime settings type as one per-user config value, found
 * by property name through reflection. LoadSettings must run first: it records the user id, fills
 * every property from stored text or a DefaultValue attribute, snapshots the results, then calls
 * the FixUpLegacyValues hook, which a subclass must override because the base version throws.
 * SaveSettings later compares each property with that snapshot and writes back only the ones that
 * differ.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Reflection;
using IXTETOR;
using IXTETOR.DAL.Interfaces;

namespace Pelviria.User
{
    public class UserSettingsBase : IUserSettingsBase
    {
        
        protected readonly IConfigDynamic ConfigDynamic;
        /// <summary>
        /// Maps each property name to its value as first loaded; SaveSettings compares against this
        /// map to find changes.
        /// </summary>
        private Dictionary<string, object> _originalProperties;

        private int? _userId;

        public UserSettingsBase(IConfigDynamic configDynamic)
        {
            ConfigDynamic = configDynamic;
        }

        public void SaveSettings()
        {
            if (!_userId.HasValue)
            {
                throw new Exception("You must call LoadSettings() before you can SaveSettings().");
            }

            if (_originalProperties == null) return; // need to load all the settings first.

            var props = GetType().GetProperties();
            foreach (var p in props)
            {
                object propertyValue = p.GetValue(this);
                var originalValue = _originalProperties[p.Name];
                // This is a null-safe change test. An original null with a current "abc" counts as
                // changed, while a boxed int 5 against 5 is equal, so nothing is written.
                if (originalValue == null ? propertyValue != null : !originalValue.Equals(propertyValue))
                {
                    try
                    {
                        // Strings are stored as they are, and every other type goes through JSON,
                        // which matches how LoadSettings reads them back.
                        if (p.PropertyType != typeof(string))
                        {
                            propertyValue = Helpers.SerialiseToJson(p.GetValue(this));
                        }

                        ConfigDynamic.SaveUserSetting((int) _userId, p.Name, Convert.ToString(propertyValue));
                    }
                    catch (KeyNotFoundException)
                    {
                        // A KeyNotFoundException raised while serialising or saving is thrown
                        // again with the property name attached.
                        throw new KeyNotFoundException("Key not found for property " + p.Name);
                    }
                }
            }

        }

        public void LoadSettings(int userId)
        {
            _userId = userId; // cache this for saving.

            if (_originalProperties == null)
            {
                _originalProperties = new Dictionary<string, object>();
            }

            // A reload, for the same user or another one, starts a fresh snapshot so the Add below
            // cannot hit a duplicate key.
            _originalProperties.Clear();

            var props = GetType().GetProperties();
            foreach (var p in props)
            {
                var jsonValue = ConfigDynamic.LoadUserSetting((int) _userId, p.Name);

                object propVal = null;
                if (jsonValue != null)
                {
                    if (p.PropertyType == typeof(string))
                    {
                        // A stored JSON empty-string literal becomes an actual empty string; any
                        // other stored text is used unchanged.
                        if (jsonValue.ToString() == "\"\"")
                        {
                            propVal = string.Empty;
                        }
                        else
                        {
                            propVal = jsonValue;
                        }
                    }

                    if (p.PropertyType != typeof(string))
                    {
                        propVal = Helpers.DeserialiseFromJson(jsonValue, p.PropertyType);
                    }
                }

                // A missing or null value falls back to the property's DefaultValueAttribute, if
                // it has one; otherwise null is assigned.
                if (propVal == null)
                {
                    // load default value, if it exists.
                    var attribs = TypeDescriptor.GetProperties(this)[p.Name].Attributes;
                    DefaultValueAttribute vattribute = (DefaultValueAttribute)attribs[typeof(DefaultValueAttribute)];
                    if (vattribute != null)
                    {
                        propVal = vattribute.Value;
                    }                        
                }

                p.SetValue(this, propVal);
                // The snapshot takes the value read back from the property rather than propVal, so
                // SaveSettings compares like with like.
                _originalProperties.Add(p.Name, p.GetValue(this));
            }

            FixUpLegacyValues(); // virtual ad hoc fix-ups
        }

        protected virtual void FixUpLegacyValues()
        {
            throw new NotImplementedException("FixUpLegacyValues() must be overridden in the subclass!");
        }
    }
}
