/*
 * Holds one shared in-memory list of eBay CategoryType entries and answers lookups on it by ID,
 * level and parent. GetInstance creates the single instance lazily under a lock. Callers fill it
 * with AddCategory or AddCategories, query it, and empty it with ClearCache. IDs are compared as
 * strings, so integer arguments are converted with ToString first.
 */
using eBay.Service.Core.Soap;
using System;
using System.Collections.Generic;
using System.Linq;

namespace Pelviria.Ebay
{
    /// <summary>
    /// Singleton
    /// </summary>
    public class CategoryCache
    {
        public string CategoriesVersion { get; set; }
       
        private static CategoryCache _uniqueInstance;

        private static readonly object CreationLock = new object();

        private List<CategoryType> Categories;
   

        private CategoryCache()
        {
            Categories = new List<CategoryType>();
        }

        public static CategoryCache GetInstance()
        {
            // The lock makes concurrent first calls share one instance.
            lock (CreationLock)
            {
                if (_uniqueInstance == null)
                {
                    _uniqueInstance = new CategoryCache();
                }
                return _uniqueInstance;
            }
        }

        public void AddCategory(CategoryType category)
        {
            // Duplicates are judged by CategoryID alone; a later entry with an existing ID is
            // dropped, not merged.
            if (!Categories.Any(x => x.CategoryID == category.CategoryID))
            {
                Categories.Add(category);
            }
        }

        public void AddCategories(IEnumerable<CategoryType> categories)
        {
            foreach (var cat in categories)
            {
                AddCategory(cat);
            }
        }

        public List<CategoryType> GetRootCategories()
        {
            return Categories.Where(x => x.CategoryLevel == 1).ToList();
        }

        public List<CategoryType> GetChildCategories(int parentCategoryId)
        {
            // The ID check keeps a category that lists itself among its parents from being
            // returned as its own child.
            return Categories.Where(x => x.CategoryParentID.Contains(parentCategoryId.ToString())
                                   && x.CategoryID != parentCategoryId.ToString()).ToList();
        }

        public CategoryType GetCategory(int categoryId)
        {
            
            // Returns null when no entry has that ID.
            return Categories.FirstOrDefault(x => x.CategoryID == categoryId.ToString());
        }

        public void ClearCache()
        {
            Categories.Clear();
        }



    }
}
