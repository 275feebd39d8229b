// Part of the stand-in for SQL Server LocalDB (MariaDB through MySql.Data.Entity 6.9.5), not the product's code:
// that provider writes Contains/StartsWith/EndsWith of a variable as LIKE '%p__linq__0%', the parameter's name
// inside a literal, which matches nothing. This Entity Framework command interceptor, registered in RenvaTra's
// App.config <interceptors>, rewrites it to LIKE CONCAT('%', @p__linq__0, '%') and the two one-sided forms.
// It also turns SQL Server's DBCC CHECKIDENT ('<table>', RESEED, n), which MariaDB rejects, into MariaDB's
// ALTER TABLE <table> AUTO_INCREMENT = n+1 (the next number after a reseed of a table that has held rows).
using System.Data.Common;
using System.Data.Entity.Infrastructure.Interception;
using System.Text.RegularExpressions;

namespace LocalDbOnMariaDb
{
    public class LikeParameterInterceptor : DbCommandInterceptor
    {
        private static readonly Regex Like = new Regex(@"LIKE\s+'(%?)@?(p__linq__\d+)(%?)'", RegexOptions.IgnoreCase);

        private static readonly Regex Reseed = new Regex(@"^\s*DBCC\s+CHECKIDENT\s*\(\s*'(\w+)'\s*,\s*RESEED\s*,\s*@(\w+)\s*\)\s*$", RegexOptions.IgnoreCase);

        public override void ReaderExecuting(DbCommand command, DbCommandInterceptionContext<DbDataReader> interceptionContext) => Mend(command);

        public override void ScalarExecuting(DbCommand command, DbCommandInterceptionContext<object> interceptionContext) => Mend(command);

        public override void NonQueryExecuting(DbCommand command, DbCommandInterceptionContext<int> interceptionContext) => Mend(command);

        private static void Mend(DbCommand command)
        {
            var reseed = command.CommandText == null ? null : Reseed.Match(command.CommandText);
            if (reseed != null && reseed.Success)
            {
                // The seed stays the command's parameter, one up; MySql.Data puts its value into the text.
                var seed = command.Parameters[reseed.Groups[2].Value];
                seed.Value = System.Convert.ToInt64(seed.Value) + 1;
                command.CommandText = "ALTER TABLE `" + reseed.Groups[1].Value + "` AUTO_INCREMENT = @" + reseed.Groups[2].Value;
                return;
            }
            if (command.CommandText == null || command.CommandText.IndexOf("p__linq__", System.StringComparison.Ordinal) < 0)
                return;
            command.CommandText = Like.Replace(command.CommandText, m =>
            {
                string before = m.Groups[1].Value.Length > 0 ? "'%', " : "";
                string after = m.Groups[3].Value.Length > 0 ? ", '%'" : "";
                return "LIKE CONCAT(" + before + "@" + m.Groups[2].Value + after + ")";
            });
        }
    }
}
