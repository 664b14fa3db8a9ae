/*
 * Scalar SQL functions that convert text into SQL date, float and money values. They return SQL
 * NULL rather than raising an error when the input is null, blank, unparseable or outside the
 * target type's range. Each parser tries the invariant culture first and falls back to the current
 * culture, and the two numeric parsers treat a trailing percent sign as a factor of 0.01.
 */
using System;
using System.Data.SqlTypes;
using Microsoft.SqlServer.Server;
using System.Globalization;

public class UserDefinedFunctions
{
    [SqlFunction]
    public static SqlDateTime ParseDateTime(SqlString arg)
    {
        if (!arg.IsNull)
        {
            string s = arg.Value;
            bool success = true;

            DateTime dt;
            // Invariant-culture parsing is tried first so culture-neutral formats take precedence;
            // the current culture's format is used only if that fails.
            if (!DateTime.TryParse(s, CultureInfo.InvariantCulture, DateTimeStyles.None, out dt))
            {
                if (!DateTime.TryParse(s, out dt))
                {
                    success = false;
                }
            }

            // DateTime covers a wider range than SqlDateTime, so a parsed value outside
            // SqlDateTime's limits returns NULL instead of reaching the constructor.
            if (success && IsValidSqlDate(dt))
            {
                return new SqlDateTime(dt);
            }
        }
        return SqlDateTime.Null;
    }

    [SqlFunction]
    public static SqlDouble ParseDouble(SqlString arg)
    {
        if (!arg.IsNull)
        {
            string s = arg.Value.Trim();

            if (s.Length > 0)
            {

                double multiplier = 1;

                if (s.EndsWith("%"))
                {
                    multiplier = 0.01;
                    // TrimEnd strips every trailing percent sign, so "12.5%" parses as 12.5 and is
                    // returned as 0.125, and "5%%" is treated like "5%".
                    s = s.TrimEnd('%');
                }

                double d;
                bool success = true;

                // NumberStyles.Any also accepts currency symbols, thousands separators,
                // parentheses and exponents.
                if (!double.TryParse(s, NumberStyles.Any, CultureInfo.InvariantCulture, out d))
                {
                    if (!double.TryParse(s, out d))
                    {
                        success = false;
                    }
                }

                if (success && IsValidSqlDouble(d))
                {
                    return new SqlDouble(d*multiplier);
                }
            }
        }
        return SqlDouble.Null;
    }

    [SqlFunction(DataAccess = DataAccessKind.None, SystemDataAccess = SystemDataAccessKind.None, IsDeterministic = true)]
    public static SqlMoney ParseMoney(SqlString arg)
    {
        if (!arg.IsNull)
        {
            string s = arg.Value.Trim();

            if (s.Length > 0)
            {
                decimal d;
                bool success = true;

                decimal multiplier = 1M;

            if (s.EndsWith("%"))
            {
                multiplier = 0.01M;
                s = s.TrimEnd('%');
            }

            if (!decimal.TryParse(s, NumberStyles.Any, CultureInfo.InvariantCulture, out d))
            {
                if (!decimal.TryParse(s, out d))
                {
                    success = false;
                }
            }

            // The range check runs on the unscaled value; since the multiplier is 1 or 0.01, the
            // product stays within range.
            if (success && IsValidSqlMoney(d))
            {
                    return new SqlMoney(d*multiplier);
                }
            }
        }

        return SqlMoney.Null;
    }

    private static bool IsValidSqlDouble(double d)
    {
        return !double.IsNaN(d) && !double.IsInfinity(d);
    }

    private static bool IsValidSqlMoney(decimal d)
    {
        return (SqlMoney.MinValue.Value <= d && SqlMoney.MaxValue.Value >= d);
    }

    private static bool IsValidSqlDate(DateTime dt)
    {
        return (SqlDateTime.MinValue.Value <= dt && SqlDateTime.MaxValue.Value >= dt);
    }
};
