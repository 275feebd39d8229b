/*
 * Stores and edits importer settings and the column mappings tied to each setting through
 * ProductImportSettingsId. The add methods can defer the save, so several additions go out in one
 * SaveChanges on a shared context. The single-item update and delete methods reload the row by id
 * before changing it, so the object passed in only has to carry the id. Failures are rethrown
 * through Exceptions.TranslatedException.
 */
using System;
using System.Collections.Generic;
using System.Data.SqlClient;
using System.Linq;
using IXTETOR.db;

namespace IXTETOR
{

    public static partial class Products
    {
        public static class Importer
        {
            /// <summary>
            /// Returns every mapping for one setting, unordered. An unknown setting id gives an
            /// empty list.
            /// </summary>
            public static List<ProductImportMapping> ListMappings(int ImporterSettingsId, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                        ctx = RenvaTraConnector.ContextWithTracking();

                    return ctx.ProductImportMappings.Where(pim => pim.ProductImportSettingsId == ImporterSettingsId).ToList();
                }

                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }
            }

            /// <summary>
            /// Always uses a new context of its own and reloads the mapping by id through Mapping,
            /// so the object passed in only supplies the id. If the row is already gone, nothing
            /// happens.
            /// </summary>
            public static void Delete(ProductImportMapping ImporterMapping)
            {
                try
                {
                    var ctx = RenvaTraConnector.ContextWithTracking();
                    var mapping = Mapping(ImporterMapping.ProductImportMappingsId, ctx);
                    if (mapping != null)
                    {
                        ctx.DeleteObject(mapping);
                        ctx.SaveChanges();
                    }
                }

                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }
            }

            /// <summary>
            /// With DeferredSave true, the mapping is only queued on ctx and the caller saves that
            /// same context later, so deferring has effect only together with a caller-supplied
            /// context. The id is read straight away, so in deferred mode it is read before any
            /// save has happened.
            /// </summary>
            public static int AddMapping(ProductImportMapping ImporterMapping, PelviriaEntities ctx = null, bool DeferredSave = false)
            {
                try
                {
                    if (ctx == null)
                        ctx = RenvaTraConnector.ContextWithTracking();

                    ctx.AddToProductImportMappings(ImporterMapping);
                    if (!DeferredSave)
                        ctx.SaveChanges();

                    return ImporterMapping.ProductImportMappingsId;
                }

                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }
            }

            public static List<ProductImporterSetting> ListSettings(PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                        ctx = RenvaTraConnector.ContextWithTracking();

                    return ctx.ProductImporterSettings.OrderBy(pis => pis.Description).ToList();
                }

                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }
            }

            /// <summary>
            /// Same deferral rules as AddMapping, applied to a setting. The id is likewise read
            /// straight after the add, saved or not.
            /// </summary>
            public static int AddSetting(ProductImporterSetting ImporterSetting, PelviriaEntities ctx = null, bool DeferredSave = false)
            {
                try
                {
                    if (ctx == null)
                        ctx = RenvaTraConnector.ContextWithTracking();


                    ctx.AddToProductImporterSettings(ImporterSetting);
                    if (!DeferredSave)
                        ctx.SaveChanges();

                    return ImporterSetting.ProductImporterSettingsId;
                }

                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }
            }

            /// <summary>
            /// Returns the tracked setting with the id, or null when none matches.
            /// </summary>
            public static ProductImporterSetting Settings(int ImporterSettingId, PelviriaEntities ctx = null, bool DeferredSave = false)
            {
                try
                {
                    if (ctx == null)
                        ctx = RenvaTraConnector.ContextWithTracking();

                    return ctx.ProductImporterSettings.Where(x => x.ProductImporterSettingsId == ImporterSettingId).FirstOrDefault();
                }

                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }
            }

            /// <summary>
            /// Replaces the argument with the instance loaded on ctx, so DeleteObject receives an
            /// entity that this context tracks. The passed object supplies only the id.
            /// </summary>
            public static void Delete(ProductImporterSetting ImporterSetting, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                        ctx = RenvaTraConnector.ContextWithTracking();

                    ImporterSetting = Settings(ImporterSetting.ProductImporterSettingsId, ctx);

                    ctx.DeleteObject(ImporterSetting);
                    ctx.SaveChanges();
                }

                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }
            }

            /// <summary>
            /// Sets IgnoreResourceNotFoundException on the context before querying. The flag stays
            /// set on that context for any later call that shares it. Returns null when no mapping
            /// has the id.
            /// </summary>
            public static ProductImportMapping Mapping(int ProductImportMappingId, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                        ctx = RenvaTraConnector.ContextWithTracking();

                    ctx.IgnoreResourceNotFoundException = true;

                    return ctx.ProductImportMappings.Where(x => x.ProductImportMappingsId == ProductImportMappingId).FirstOrDefault();
                }

                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }
            }

            /// <summary>
            /// Marks each object as modified and sends them all in one save, without reloading them
            /// as UpdateMapping does. The objects are expected to be ones ctx can update.
            /// </summary>
            public static void UpdateMappings(List<ProductImportMapping> ImportMappings, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                        ctx = RenvaTraConnector.ContextWithTracking();

                    foreach (var importMapping in ImportMappings) ctx.UpdateObject(importMapping);
                    ctx.SaveChanges();
                }

                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }
            }

            /// <summary>
            /// Copies only PelviriaColumnName and ImportedColumnName onto the reloaded mapping, so
            /// other fields of the argument are ignored. A mapping that no longer exists is a
            /// silent no-op.
            /// </summary>
            public static void UpdateMapping(ProductImportMapping ImportMapping, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                        ctx = RenvaTraConnector.ContextWithTracking();


                    var productImportMapping = Mapping(ImportMapping.ProductImportMappingsId, ctx);
                    if (productImportMapping == null)
                        return;

                    productImportMapping.PelviriaColumnName = ImportMapping.PelviriaColumnName;
                    productImportMapping.ImportedColumnName = ImportMapping.ImportedColumnName;
                    ctx.UpdateObject(productImportMapping);
                    ctx.SaveChanges();
                }

                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }
            }


        }
    }
}
