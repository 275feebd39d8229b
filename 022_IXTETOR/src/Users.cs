/*
 * Provides static data access for users, their permission grants and their hidden dialogue
 * prompts, by running LINQ queries and change calls against a db.PelviriaEntities context. Methods
 * with an optional context parameter fetch one from RenvaTraConnector.ContextWithTracking when it
 * is null, so a caller can pass one context through several calls and keep the loaded entities
 * together. Writes record a change on the context and commit it with SaveChanges inside the same
 * method. Permission checks come in two forms: cached checks read a static list that
 * LoadUserPermissionsCacheAsync must fill first, and uncached checks query the store. Exceptions
 * are caught and rethrown as whatever Exceptions.TranslatedException builds from them.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;

namespace IXTETOR
{
    /// <summary>
    /// Holds the user queries and updates directly, with Permissions and Dialogues nested as static
    /// classes that call back into Users.User and Users.List.
    /// </summary>
    public static class Users
    {

        /****************************************************
         * USER(S) LAYER
         ***************************************************/
        public static string Username { get; set; }
        /// <summary>
        /// Username, Password and PelviriaProLoggedInUserId are static, so one value is shared
        /// across the whole process; no method in this class reads or sets them, and inside
        /// Authenticate the names Username and Password refer to its parameters, not to these
        /// properties.
        /// </summary>
        public static string Password { get; set; }
        public static int PelviriaProLoggedInUserId { get; set; }
        /// <summary>
        /// Returns full user entities sorted by UserName; with HideInActive left at its default of
        /// true only rows whose Active equals true come back, and passing false returns every user,
        /// active or not.
        /// </summary>
        public static List<db.User> List(bool HideInActive = true, db.PelviriaEntities ctx = null)
        {
            try
            {
                // A caller-supplied context is used as is and only a null one is replaced, so
                // returned entities are tracked by the context the caller already holds.
                if (ctx == null)
                {
                    ctx = RenvaTraConnector.ContextWithTracking();
                }

                if (HideInActive)
                {
                    return ctx.Users.Where(u => u.Active == true).OrderBy(u => u.UserName).ToList();
                }
                else
                {
                    return ctx.Users.OrderBy(u => u.UserName).ToList();
                } 
            }
            catch (Exception error)
            {
                // Any failure, including a query error, leaves as the exception
                // Exceptions.TranslatedException returns; every method below repeats this catch.
                throw Exceptions.TranslatedException(error);
            }
        }

        public static List<int> ListActiveUserIds(db.PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null)
                {
                    ctx = RenvaTraConnector.ContextWithTracking();
                }

                // Whole active User rows are ordered by UserName in the query, ToList materializes
                // them, and the local Select then keeps only UserId, so the ids come back in
                // username order.
                return ctx.Users.Where(u => u.Active == true).OrderBy(u => u.UserName).ToList().Select(ul => ul.UserId).ToList();
            }
            catch (Exception error)
            {
                throw Exceptions.TranslatedException(error);
            }
        }

        public static db.User User(int UserId, db.PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null)
                {
                    ctx = RenvaTraConnector.ContextWithTracking();
                }

                // SingleOrDefault yields null when no row has this UserId; the Permissions methods
                // pass their own ctx here so the user is tracked by the context they later link
                // on.
                return ctx.Users.Where(u => u.UserId == UserId).SingleOrDefault();
            }
            catch (Exception error)
            {
                throw Exceptions.TranslatedException(error);
            }
        }

        public static void Update(db.User User, db.PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null)
                {
                    ctx = RenvaTraConnector.ContextWithTracking();
                }

                // Marks the passed entity as modified on ctx and commits it at once; nothing here
                // checks that the row still exists in the store.
                ctx.UpdateObject(User);
                ctx.SaveChanges();
            }
            catch (Exception error)
            {
                throw Exceptions.TranslatedException(error);
            }
        }

        public static int Add(db.User User, db.PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null)
                {
                    ctx = RenvaTraConnector.ContextWithTracking();
                }
                // The caller builds the whole entity; after SaveChanges the returned UserId is
                // read back from that same object, so it is the value the entity holds after the
                // save.
                ctx.AddToUsers(User);
                ctx.SaveChanges();
                return User.UserId;
            }
            catch (Exception error)
            {
                throw Exceptions.TranslatedException(error);
            }
        }

        /// <summary>
        /// Builds a new user from plain values: the password is stored as MakeHash output, Active
        /// is forced to true, and PelviriaCloudPassword is left unset until UpdateWebPassword
        /// writes it.
        /// </summary>
        public static int Add(string UserName, string Password, string Email, bool ReceiveAllEmail, bool AllowCloudAccess, string CloudAccountEmailAddress, db.PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null)
                {
                    ctx = RenvaTraConnector.ContextWithTracking();
                }
                db.User mUser = new db.User();
                mUser.UserName = UserName;
                // Authenticate compares its Password argument to this column unchanged, so a login
                // for a user created here has to pass MakeHash of the plain text.
                mUser.Password = MakeHash(Password);
                mUser.Email = Email;
                mUser.ReceiveAllInternalNotes = ReceiveAllEmail;
                mUser.Active = true;
                mUser.AllowPelviriaCloudAccess = AllowCloudAccess;
                mUser.PelviriaCloudEmailAddress = CloudAccountEmailAddress;
                ctx.AddToUsers(mUser);
                ctx.SaveChanges();
                return mUser.UserId;
            }
            catch (Exception error)
            {
                throw Exceptions.TranslatedException(error);
            }
        }

        public static void SetActiveStatus(int UserId, bool Active, db.PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null)
                {
                    ctx = RenvaTraConnector.ContextWithTracking();
                }
                // Only Active changes and the row stays, so a deactivated user still appears in
                // List(false) and RevokeForAllUsers but drops out of List(), ListActiveUserIds and
                // Authenticate, which all require Active == true.
                db.User mUser = ctx.Users.Where(u => u.UserId == UserId).SingleOrDefault();
                mUser.Active = Active;
                ctx.UpdateObject(mUser);
                ctx.SaveChanges();
            }
            catch (Exception error)
            {
                throw Exceptions.TranslatedException(error);
            }
        }

        public static bool UsernameAlreadyExists(string UserName, db.PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null)
                {
                    ctx = RenvaTraConnector.ContextWithTracking();
                }
                // Lowercases both sides, so "Admin" and "admin" count as the same name; the
                // anonymous projection only narrows what the query selects before Count, and any
                // count above zero means the name is taken.
                return ctx.Users.Where(u => u.UserName.ToLower() == UserName.ToLower()).Select(u => new {u.UserName}).Count() > 0;
            }
            catch (Exception error)
            {
                throw Exceptions.TranslatedException(error);
            }
        }

        public static bool WebsiteUsernameAlreadyExists(string email, db.PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null)
                {
                    ctx = RenvaTraConnector.ContextWithTracking();
                }
                // Applies the same lowercase comparison to PelviriaCloudEmailAddress, so this
                // checks whether an email is already used as a website login and ignores UserName
                // entirely.
                return ctx.Users.Where(u => u.PelviriaCloudEmailAddress.ToLower() == email.ToLower()).Count() > 0;
            }
            catch (Exception error)
            {
                throw Exceptions.TranslatedException(error);
            }
        }

        public static string WebsiteUsername(string userName, db.PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null)
                {
                    ctx = RenvaTraConnector.ContextWithTracking();
                }
                // Finds the user by UserName without regard to case and returns that user's cloud
                // email address; FirstOrDefault takes the first row when several names differ only
                // in case.
                return ctx.Users.Where(u => u.UserName.ToLower() == userName.ToLower()).Select(u => new { u.PelviriaCloudEmailAddress }).FirstOrDefault().PelviriaCloudEmailAddress;
            }
            catch (Exception error)
            {
                throw Exceptions.TranslatedException(error);
            }
        }

        public static void UpdatePassword(int UserId, string Password, db.PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null)
                {
                    ctx = RenvaTraConnector.ContextWithTracking();
                }
                db.User mUser = ctx.Users.Where(u => u.UserId == UserId).SingleOrDefault();
                // Replaces the desktop Password with MakeHash of the new value;
                // PelviriaCloudPassword is left as it was.
                mUser.Password = MakeHash(Password);
                ctx.UpdateObject(mUser);
                ctx.SaveChanges();
            }
            catch (Exception error)
            {
                throw Exceptions.TranslatedException(error);
            }
        }

        public static void UpdateWebPassword(int userId, string password, db.PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null)
                {
                    ctx = RenvaTraConnector.ContextWithTracking();
                }
                db.User mUser = ctx.Users.Where(u => u.UserId == userId).SingleOrDefault();
                // Writes the hash to PelviriaCloudPassword, the column Authenticate checks when
                // the login value is a cloud email; the desktop Password column is left as it was.
                mUser.PelviriaCloudPassword = MakeHash(password);
                ctx.UpdateObject(mUser);
                ctx.SaveChanges();
            }
            catch (Exception error)
            {
                throw Exceptions.TranslatedException(error);
            }
        }

        public static int Id(string UserName, db.PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null)
                {
                    ctx = RenvaTraConnector.ContextWithTracking();
                }
                // Compares UserName with plain ==, not the lowercase comparison
                // UsernameAlreadyExists uses; GetUserId below also accepts a cloud email and
                // returns 0 when nothing matches.
                return ctx.Users.Where(u => u.UserName == UserName).SingleOrDefault().UserId;
            }
            catch (Exception error)
            {
                throw Exceptions.TranslatedException(error);
            }
        }

        /// <summary>
        /// Returns the UserId of the one active user whose UserName and Password match, or whose
        /// PelviriaCloudEmailAddress and PelviriaCloudPassword match, and 0 when none does. Both
        /// password columns are compared with the Password argument exactly as given, so callers
        /// pass the MakeHash form. If two rows match, SingleOrDefault throws and the caller
        /// receives the translated exception instead of 0.
        /// </summary>
        public static int Authenticate(string Username, string Password, db.PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null)
                {
                    ctx = RenvaTraConnector.ContextWithTracking();
                }
                /***
                 * Because the program follows object orientated principles the access layer granular, it means that 
                 * we can perform data validation, etc in a much more low level (and thus secure way!)
                 * 
                 * NOTE: We use a single validation method to authenticate, as this reduces the chance that an attacker will know
                 * which value was incorrect and thus which they are supporting in a brute-force dictionary attack.
                 */
                db.User mUser = ctx.Users.Where(u => ((u.UserName == Username && u.Password == Password) || (u.PelviriaCloudEmailAddress == Username && u.PelviriaCloudPassword == Password)) && u.Active == true).SingleOrDefault();
                if (mUser == null)
                {
                    return 0;
                }
                //We track last logon data
                mUser.LastLogon = DateTime.Now;
                // LastLogon takes local time from DateTime.Now and is saved only on a successful
                // match, so failed attempts leave the row untouched; a failure of this save turns
                // a valid login into a translated exception.
                ctx.UpdateObject(mUser);
                ctx.SaveChanges();

                return mUser.UserId;
            }
            catch (Exception error)
            {
                throw Exceptions.TranslatedException(error);
            }
        }

        public static int GetUserId(string username, db.PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null)
                {
                    ctx = RenvaTraConnector.ContextWithTracking();
                }

                // Accepts either a UserName or a cloud email in one lookup and returns 0 when
                // neither matches; if the value is one user's name and another user's email,
                // SingleOrDefault throws.
                db.User mUser = ctx.Users.Where(u => u.UserName == username || u.PelviriaCloudEmailAddress == username).SingleOrDefault();
                if (mUser == null)
                {
                    return 0;
                }

                return mUser.UserId;
            }
            catch (Exception error)
            {
                throw Exceptions.TranslatedException(error);
            }
        }

        public static bool IsAdministratorPasswordNull(db.PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null)
                {
                    ctx = RenvaTraConnector.ContextWithTracking();
                }

                // Count() == 1 means exactly one Administrator row has a null Password; no such
                // row, or duplicates, give false.
                return ctx.Users.Where(u => u.UserName == "Administrator" && u.Password == null).Count() == 1;
            }
            catch (Exception error)
            {
                throw Exceptions.TranslatedException(error);
            }
        }

        public static bool IsAdministratorPasswordBlank(db.PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null)
                {
                    ctx = RenvaTraConnector.ContextWithTracking();
                }

                // Same shape as IsAdministratorPasswordNull, but compares Password with the fixed
                // literal; the result is true only when exactly one Administrator row holds that
                // value.
                return ctx.Users.Where(u => u.UserName == "Administrator" && u.Password == "2122914021714301784233128915223624866126").Count() == 1;
            }
            catch (Exception error)
            {
                throw Exceptions.TranslatedException(error);
            }
        }

        /// <summary>
        /// Returns the MD5 digest of the UTF-8 bytes of OriginalValue, with each of the 16 bytes
        /// written as its decimal value. A null OriginalValue makes GetBytes throw, and that
        /// exception is rethrown translated.
        /// </summary>
        public static string MakeHash(string OriginalValue)
        {
            try
            {
                System.Text.UTF8Encoding text = new System.Text.UTF8Encoding();
                System.Security.Cryptography.MD5CryptoServiceProvider enc = new System.Security.Cryptography.MD5CryptoServiceProvider();

                //Convert the value supplied to a byte array, and then hash and return it
                string returnValue = "";
                foreach (byte ReturnedArray in enc.ComputeHash(text.GetBytes(OriginalValue)))
                {
                    // Bytes are appended with no padding or separator, so a byte 5 followed by a
                    // byte 200 gives "5200"; the result is 16 to 48 digits long, and every stored
                    // password comparison depends on this exact form.
                    returnValue += ReturnedArray.ToString();
                }

                return returnValue;
            }
            catch (Exception error)
            {
                throw Exceptions.TranslatedException(error);
            }
        }

        public static List<db.User> ReceivesAllInternalNotes(db.PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null)
                {
                    ctx = RenvaTraConnector.ContextWithTracking();
                }

                // Returns every user with ReceiveAllInternalNotes set, whether or not Active is
                // set, in no specified order.
                return ctx.Users.Where(u => u.ReceiveAllInternalNotes == true).ToList();
            }
            catch (Exception error)
            {
                throw Exceptions.TranslatedException(error);
            }
        }

        /****************************************************
         * PERMISSIONS LAYER
         ***************************************************/
        public static class Permissions
        {

            /// <summary>
            /// One cache row: a user id paired with the mnemonic of a permission granted to that
            /// user.
            /// </summary>
            public class UserPermissionsCacheItem
            {
                public int UserId { get; set; }
                public string PermissionMnemonic { get; set; }
            }
            /// <summary>
            /// Shared by the whole process and null until the first LoadUserPermissionsCacheAsync
            /// call; both IsGranted overloads throw while it is null.
            /// </summary>
            public static List<UserPermissionsCacheItem> UsersPermissionsCache;
            /// <summary>
            /// Replaces the cache contents with one user's granted mnemonics. Clear runs before the
            /// await, so while the query runs the list is empty and IsGranted answers false for
            /// everyone. Afterwards only userId's rows are present: after loading user 7,
            /// IsGranted(8, "X") is false even if user 8 holds X.
            /// </summary>
            public static async Task LoadUserPermissionsCacheAsync(int userId, db.PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                    {
                        ctx = RenvaTraConnector.ContextWithTracking();
                    }

                    if (UsersPermissionsCache == null)
                    {
                        UsersPermissionsCache = new List<UserPermissionsCacheItem>();
                    }

                    //Clear it for new claimed user..
                    UsersPermissionsCache.Clear();

                    await Task.Run(() => {
                        // The query, ToList and AddRange all run on a thread-pool thread through
                        // Task.Run, using the ctx captured from the caller.
                        UsersPermissionsCache.AddRange(ctx.Permissions.Where(p => p.Users.Any(u => u.UserId == userId)).Select(p => new UserPermissionsCacheItem { UserId = userId, PermissionMnemonic = p.Mnemonic }).ToList());
                    });
                }
                catch (Exception error)
                {
                    throw Exceptions.TranslatedException(error);
                }
            }

            public static void Add(string PermissionMnemonic, string Description, int CategoryId, db.PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                    {
                        ctx = RenvaTraConnector.ContextWithTracking();
                    }

                    // The existence check calls Permission without ctx, so it runs on a fresh
                    // context; an existing mnemonic makes the call a no-op and keeps that
                    // permission's Description and CategoryId as they were.
                    if (Permission(PermissionMnemonic) != null)
                    {
                        return;
                    }
                    //We need to add the permission
                    db.Permission mPermission = db.Permission.CreatePermission(0, PermissionMnemonic, Description, CategoryId);
                    ctx.AddToPermissions(mPermission);
                    ctx.SaveChanges();
                }
                catch (Exception error)
                {
                    throw Exceptions.TranslatedException(error);
                }
            }

            //This is an overload for working with reports..
            public static void Add(string PermissionMnemonic, string Description, int CategoryId, int TypeId, db.PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                    {
                        ctx = RenvaTraConnector.ContextWithTracking();
                    }

                    db.ReportType mReportType = Paperwork.Types.Type(TypeId);
                    // For report type "Invoice" and Description "Sales Copy (A4)", ToUpper gives
                    // "SALES COPY (A4)", spaces become underscores and the parentheses are
                    // dropped, giving "ALLOW_PRINT_INVOICE_SALES_COPY_A4". Only Description gets
                    // the space and bracket replacement; the report type text is only uppercased,
                    // so any space in it stays.
                    string dynamicMnemonic = "ALLOW_PRINT_" + mReportType.ReportTypeDescription.ToUpper() + "_" + Description.ToUpper().Replace(" ", "_").Replace("(", "").Replace(")", "");
                    if (Permission(dynamicMnemonic) != null)
                    {
                        return;
                    }
                    //We need to add the permission
                    db.Permission mPermission = db.Permission.CreatePermission(0, dynamicMnemonic, Description, CategoryId);
                    // Description is stored as passed, not in the mnemonic form built above.
                    ctx.AddToPermissions(mPermission);
                    ctx.SaveChanges();
                }
                catch (Exception error)
                {
                    throw Exceptions.TranslatedException(error);
                }
            }

            /// <summary>
            /// IsGranted Method:
            /// Checks if a permission matching the mnemonic has been set as granted for the user.
            /// CAUTION: CALL LoadUserPermissionsCacheAsync() to load the cache. THIS METHOD IS FAST, BUT ONLY CHECKS THE CACHE OF GRANTED PERMISSIONS.
            /// </summary>
            /// <param name="UserId"></param>
            /// <param name="PermissionMnemonic"></param>
            /// <returns></returns>
            public static bool IsGranted(int UserId, string PermissionMnemonic)
            {
                try
                {
                    if (UsersPermissionsCache == null)
                    {
                        // This throw is inside the try, so the caller receives it through
                        // TranslatedException like any other failure.
                        throw new Exception("You must call LoadUserPermissionsCacheAsync() to initialise the permissions cache before use!");
                    }

                    // Pure in-memory test on the cache using ordinal string equality, so the
                    // mnemonic must match its case exactly and no database call is made.
                    return UsersPermissionsCache.Where(u => u.UserId == UserId && u.PermissionMnemonic == PermissionMnemonic).Any();
                }
                catch (Exception error)
                {
                    throw Exceptions.TranslatedException(error);
                }
            }

            /// <summary>
            /// IsGranted Method:
            /// Checks if a permission matching the mnemonic has been set as granted for the user.
            /// CAUTION: CALL LoadUserPermissionsCacheAsync() to load the cache. THIS METHOD IS FAST, BUT ONLY CHECKS THE CACHE OF GRANTED PERMISSIONS.
            /// </summary>
            /// <param name="UserId"></param>
            /// <param name="permissionId"></param>
            /// <returns></returns>
            public static bool IsGranted(int UserId, int permissionId)
            {
                try
                {
                    if (UsersPermissionsCache == null)
                    {
                        throw new Exception("You must call LoadUserPermissionsCacheAsync() to initialise the permissions cache before use!");
                    }

                    // Unlike the string overload, this overload does a store lookup through
                    // Permission on a fresh context on every call to turn the id into a mnemonic,
                    // then tests the cache.
                    db.Permission permission = Permission(permissionId);
                    return UsersPermissionsCache.Where(u => u.UserId == UserId && u.PermissionMnemonic == permission.Mnemonic).Any();
                }
                catch (Exception error)
                {
                    throw Exceptions.TranslatedException(error);
                }
            }

            public static bool IsGrantedUnCached(int UserId, int permissionId, db.PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                    {
                        ctx = RenvaTraConnector.ContextWithTracking();
                    }
                    db.Permission permission = Permission(permissionId, ctx);

                    // Queries the store directly: a permission row counts only if it has the
                    // looked-up mnemonic and is linked to UserId, so grants saved since the cache
                    // was last loaded are seen.
                    return ctx.Permissions.Where(p => p.Users.Where(u => u.UserId == UserId).Any() && p.Mnemonic == permission.Mnemonic).Count() > 0;
                }
                catch (Exception error)
                {
                    throw Exceptions.TranslatedException(error);
                }
            }

            public static bool IsGrantedUnCached(int UserId, string PermissionMnemonic, db.PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                    {
                        ctx = RenvaTraConnector.ContextWithTracking();
                    }

                    // Same store query as the id overload, without the id-to-mnemonic step; Revoke
                    // uses this overload to decide whether a link exists.
                    return ctx.Permissions.Where(p => p.Users.Where(u => u.UserId == UserId).Any() && p.Mnemonic == PermissionMnemonic).Count() > 0;
                }
                catch (Exception error)
                {
                    throw Exceptions.TranslatedException(error);
                }
            }

            public static db.Permission Permission(string PermissionMnemonic, db.PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                    {
                        ctx = RenvaTraConnector.ContextWithTracking();
                    }
                    // SingleOrDefault gives null when no permission has the mnemonic and throws
                    // when several share it.
                    return ctx.Permissions.Where(p => p.Mnemonic == PermissionMnemonic).SingleOrDefault();
                }
                catch (Exception error)
                {
                    throw Exceptions.TranslatedException(error);
                }
            }

            public static int PermissionId(string PermissionMnemonic, db.PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                    {
                        ctx = RenvaTraConnector.ContextWithTracking();
                    }
                    return Permission(PermissionMnemonic, ctx).PermissionId;
                }
                catch (Exception error)
                {
                    throw Exceptions.TranslatedException(error);
                }
            }

            public static db.Permission Permission(int PermissionId, db.PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                    {
                        ctx = RenvaTraConnector.ContextWithTracking();
                    }
                    return ctx.Permissions.Where(p => p.PermissionId == PermissionId).SingleOrDefault();
                }
                catch (Exception error)
                {
                    throw Exceptions.TranslatedException(error);
                }
            }

            public static void Grant(int UserId, string PermissionMenmonic, db.PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                    {
                        ctx = RenvaTraConnector.ContextWithTracking();
                    }

                    // Both entities are loaded through ctx so AddLink can relate them on the same
                    // context, and SaveChanges writes the user-permission link; no check for an
                    // existing link is made first.
                    db.User mUser = Users.User(UserId, ctx);
                    db.Permission mPermission = Permission(PermissionMenmonic, ctx);
                    ctx.AddLink(mUser, "Permissions", mPermission);
                    // The static cache is not touched, so IsGranted reports the new grant only
                    // after LoadUserPermissionsCacheAsync runs again.
                    ctx.SaveChanges();
                }
                catch (Exception error)
                {
                    throw Exceptions.TranslatedException(error);
                }
            }

            public static void Grant(int UserId, int PermissionId, db.PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                    {
                        ctx = RenvaTraConnector.ContextWithTracking();
                    }

                    db.User mUser = Users.User(UserId, ctx);
                    db.Permission mPermission = Permission(PermissionId, ctx);
                    ctx.AddLink(mUser, "Permissions", mPermission);
                    ctx.SaveChanges();
                }
                catch (Exception error)
                {
                    throw Exceptions.TranslatedException(error);
                }
            }

            public static void Revoke(int UserId, string PermissionMenmonic, db.PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                    {
                        ctx = RenvaTraConnector.ContextWithTracking();
                    }

                    db.User mUser = Users.User(UserId, ctx);
                    db.Permission mPermission = Permission(PermissionMenmonic, ctx);

                    // A mnemonic with no permission row ends the call without touching the store.
                    if (mPermission == null)
                    {
                        return;
                    }

                    //Do not delete if we are not currently granted!!!!!
                    if(IsGrantedUnCached(UserId, PermissionMenmonic) == false)
                    {
                        return;
                    }
                                       
                    // The granted check above runs IsGrantedUnCached without ctx, on its own
                    // context, and only after it passes is the link removed through ctx, which
                    // tracks mUser and mPermission; the cache is not updated here either.
                    ctx.DeleteLink(mUser, "Permissions", mPermission);
                    ctx.SaveChanges();
                }
                catch (Exception error)
                {
                    throw Exceptions.TranslatedException(error);
                }
            }

            public static void Revoke(int UserId, int PermissionId, db.PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                    {
                        ctx = RenvaTraConnector.ContextWithTracking();
                    }

                    db.User mUser = Users.User(UserId, ctx);
                    db.Permission mPermission = Permission(PermissionId, ctx);
                    // Goes straight to DeleteLink with whatever User and Permission return; the
                    // two checks the mnemonic overload makes are not made here.
                    ctx.DeleteLink(mUser, "Permissions", mPermission);
                    ctx.SaveChanges();
                }
                catch (Exception error)
                {
                    throw Exceptions.TranslatedException(error);
                }
            }

            public static void RevokeForAllUsers(string PermissionMnemonic, db.PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                    {
                        ctx = RenvaTraConnector.ContextWithTracking();
                    }
                    // List(false) includes inactive users. Revoke gets no ctx, so each user is
                    // handled and committed on its own context, and a failure partway leaves the
                    // earlier users already revoked; users who do not hold the permission are
                    // skipped inside Revoke.
                    foreach (db.User mUser in List(false))
                    {
                        Permissions.Revoke(mUser.UserId, PermissionMnemonic);
                    }
                }
                catch (Exception error)
                {
                    throw Exceptions.TranslatedException(error);
                }
            }

            public static void Delete(string PermissionMnemonic, db.PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                    {
                        ctx = RenvaTraConnector.ContextWithTracking();
                    }

                    db.Permission mPermission = Permission(PermissionMnemonic, ctx);

                    //We can exit - nothing to do...
                    if (mPermission == null)
                    {
                        return;
                    }

                    // Removes the permission definition itself through ctx, not just one user's
                    // link; a missing mnemonic has already returned above.
                    ctx.DeleteObject(mPermission);
                    ctx.SaveChanges();
                }
                catch (Exception error)
                {
                    throw Exceptions.TranslatedException(error);
                }
            }

            public static void DefaultColumnPermissions(int UserId, bool ForceReset, db.PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                    {
                        ctx = RenvaTraConnector.ContextWithTracking();
                    }

                    // Zero is rejected before the service call; because the check is inside the
                    // try, this error also goes through TranslatedException.
                    if (UserId == 0)
                    {
                        throw new Exception("DefaultColumnPermissions - UserId cannot be zero!");
                    }

                    // Builds a relative URI such as
                    // "User_DefaultColumnPermissions?UserId=5&ForceReset=1", where a false
                    // ForceReset gives 0, and executes it against ctx; the returned strings are
                    // not used.
                    ctx.Execute<String>(new Uri("User_DefaultColumnPermissions?UserId=" + UserId.ToString() + "&ForceReset=" + (ForceReset ? "1" : "0"), System.UriKind.Relative));
                }
                catch (Exception error)
                {
                    throw Exceptions.TranslatedException(error);
                }
            }

            /// <summary>
            /// Flat projection row that gives callers the category's Description alongside the
            /// permission fields without loading the category entity.
            /// </summary>
            public class PermissionWithCategoryName
            {
                public int PermissionId { get; set; }
                public string Description { get; set; }
                public string Mnemonic { get; set; }
                public string CategoryDescription { get; set; }
            }
            public static List<PermissionWithCategoryName> ListPermissionsWithCategoryName(db.PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                    {
                        ctx = RenvaTraConnector.ContextWithTracking();
                    }
                    // Sorted only by category description, so order within one category is
                    // whatever the store returns.
                    return ctx.Permissions.OrderBy(p => p.PermissionCategory.Description).Select(p => new PermissionWithCategoryName { PermissionId = p.PermissionId, Description = p.Description, Mnemonic = p.Mnemonic, CategoryDescription = p.PermissionCategory.Description }).ToList();
                }
                catch (Exception error)
                {
                    throw Exceptions.TranslatedException(error);
                }
            }

            public static List<int> ListUsersWithPermission(string PermissionMnemonic, db.PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                    {
                        ctx = RenvaTraConnector.ContextWithTracking();
                    }
                    // The anonymous projection limits the query to UserId; after ToList the local
                    // Select unwraps the ints. Inactive users holding the permission are included.
                    return ctx.Users.Where(u => u.Permissions.Any(p => p.Mnemonic == PermissionMnemonic)).Select(u => new { u.UserId }).ToList().Select(ul => ul.UserId).ToList();
                }
                catch (Exception error)
                {
                    throw Exceptions.TranslatedException(error);
                }
            }

            public static List<int> ListPermissionIds(int UserId, db.PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                    {
                        ctx = RenvaTraConnector.ContextWithTracking();
                    }
                    // Ids of permissions linked to UserId, in no specified order, using the same
                    // project-then-unwrap pattern.
                    return ctx.Permissions.Where(p => p.Users.Any(u => u.UserId == UserId)).Select(p => new { p.PermissionId }).ToList().Select(pl => pl.PermissionId).ToList();
                }
                catch (Exception error)
                {
                    throw Exceptions.TranslatedException(error);
                }
            }

            public static bool Exists(int UserId, int PermissionId, db.PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                    {
                        ctx = RenvaTraConnector.ContextWithTracking();
                    }
                    // Same check as IsGrantedUnCached but keyed by PermissionId, so no mnemonic
                    // lookup is needed.
                    return ctx.Permissions.Where(p => p.Users.Any(u => u.UserId == UserId) && p.PermissionId == PermissionId).Count() > 0;
                }
                catch (Exception error)
                {
                    throw Exceptions.TranslatedException(error);
                }
            }
        }
        

        /****************************************************
         * DIALOGUES LAYER
         ***************************************************/
        public static class Dialogues
        {
            /// <summary>
            /// Removes every do-not-prompt row for UserId so each dialogue prompts again.
            /// </summary>
            public static void UnhideAllDialogues(int UserId, db.PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                    {
                        ctx = RenvaTraConnector.ContextWithTracking();
                    }

                    // ToList loads the rows before the loop so DeleteObject is not called while
                    // the query is still being enumerated; the single SaveChanges below commits
                    // all the deletes together.
                    foreach (db.UsersDialoguesDoNotPrompt dialogue in ctx.UsersDialoguesDoNotPrompt.Where(ud => ud.User.UserId == UserId).ToList())
                    {
                        ctx.DeleteObject(dialogue);
                    }

                    //Now commit..
                    ctx.SaveChanges();
                }
                catch (Exception error)
                {
                    throw Exceptions.TranslatedException(error);
                }
            }
            public static void HideDialogue(int UserId, string DialogueId, db.PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                    {
                        ctx = RenvaTraConnector.ContextWithTracking();
                    }

                    // Adds a row without asking DialogueHidden first; whether a repeated call for
                    // the same user and dialogue succeeds depends on the store's keys.
                    db.UsersDialoguesDoNotPrompt dialogue = db.UsersDialoguesDoNotPrompt.CreateUsersDialoguesDoNotPrompt(UserId, DialogueId);
                    ctx.AddToUsersDialoguesDoNotPrompt(dialogue);
                    ctx.SaveChanges();
                }
                catch (Exception error)
                {
                    throw Exceptions.TranslatedException(error);
                }
            }

            public static bool DialogueHidden(int UserId, string DialogueId, db.PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                    {
                        ctx = RenvaTraConnector.ContextWithTracking();
                    }

                    // One or more matching rows count as hidden; UnhideAllDialogues is the only
                    // method here that removes them.
                    return ctx.UsersDialoguesDoNotPrompt.Where(ud => ud.UserId == UserId && ud.DialogueId == DialogueId).Count() > 0;
                }
                catch (Exception error)
                {
                    throw Exceptions.TranslatedException(error);
                }
            }
        }        
    }
}
