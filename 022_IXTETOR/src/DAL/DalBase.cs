/*
 * Gives each data-access class one OData context, Ctx, through which derived classes run their
 * queries and saves; it is built from the RenvaTraConnector connection settings or passed in. The
 * built context starts with no tracking, so an update must call EnableChangeTracking before
 * UpdateObject. CopyEntity copies values onto a fetched entity by reflection, and Compress and
 * Decompress need a compressor that a derived constructor assigns.
 */
using System;
using System.Data.Services.Client;
using IXTETOR.db;
using IXTETOR.classes.Compression;

namespace IXTETOR.DAL
{
    public class DalBase
    {
        protected readonly PelviriaEntities Ctx;

        protected IStringCompressor StringCompressor;

        public DalBase()
        {
            // A new connector is made for each instance, so each derived object holds its own
            // context rather than a shared one.
            var _renvaTraConnectorDynamic = new RenvaTraConnectorDynamic
            {
                RenvaTraUri = RenvaTraConnector.RenvaTraUri
            };

            var credentials = RenvaTraConnector.credentials;

            _renvaTraConnectorDynamic.SetCredentials(credentials.UserName, credentials.Password, credentials.Domain);

            Ctx = _renvaTraConnectorDynamic.ContextNoTracking();
        }

        // Conditional Dependency Injection...used for the UnitTesting project
        public DalBase(PelviriaEntities ctx)
        {
            Ctx = ctx;
        }

        /// <summary>
        /// Builds a separate context the same way as the default constructor and leaves Ctx itself
        /// unchanged.
        /// </summary>
        protected PelviriaEntities GetContextNoTracking()
        {
            var _renvaTraConnectorDynamic = new RenvaTraConnectorDynamic
            {
                RenvaTraUri = RenvaTraConnector.RenvaTraUri
            };

            var credentials = RenvaTraConnector.credentials;

            _renvaTraConnectorDynamic.SetCredentials(credentials.UserName, credentials.Password, credentials.Domain);

            return _renvaTraConnectorDynamic.ContextNoTracking();
        }

        protected void DisableChangeTracking()
        {
            Ctx.MergeOption = MergeOption.NoTracking;
        }

        protected void EnableChangeTracking()
        {
            // With AppendOnly, later query results are attached to the context, which UpdateObject
            // needs. The setting stays on Ctx for every later call on this instance.
            Ctx.MergeOption = MergeOption.AppendOnly;
        }

        protected void CopyEntity(object source, object destination)
        {
            var iSourceType = source.GetType();
            var iDestinationType = destination.GetType();

            var fProperties = iSourceType.GetProperties();

            foreach (var iProperty in fProperties)
            {
                // Destination properties that don't exist are skipped. A property with the same
                // name but no setter or an incompatible type makes SetValue throw.
                var iDestinationProperty = iDestinationType.GetProperty(iProperty.Name);
                if (iDestinationProperty != null)
                {
                    iDestinationProperty.SetValue(destination, iProperty.GetValue(source, null), null);
                }
            }
        }

        protected string Decompress(string value)
        {
            if (StringCompressor == null)
            {
                throw new Exception("StringCompressor must be instantiated in the constructor of the derived class!");
            }

            return StringCompressor.DecompressString(value);
        }

        protected string Compress(string value)
        {
            if (StringCompressor == null)
            {
                throw new Exception("StringCompressor must be instantiated in the constructor of the derived class!");
            }

            return StringCompressor.CompressString(value);
        }
    }
}
