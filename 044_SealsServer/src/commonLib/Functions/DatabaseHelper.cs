/*
 * Turns query results into typed objects and reads nullable database values. The two
 * executeQueryAndGetObject overloads prefix each parameter name with ":", run the query on the
 * Oracle connection, and hand the record set, as a DataTable, to ConvertDataRowToListObject. That
 * method builds one new instance per row and fills its public properties from same-named columns,
 * converting each value through ChangeType. The isNull helpers map between DBNull and C# null in
 * both directions. Most methods catch every exception and return null, zero or an empty list.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SqlClient;
using System.Linq;
using System.Reflection;
using System.Text;
using System.Windows;
using Priradex.Data;
using Priradex.Data.oracle;

namespace commonLib.Functions
{
    public static class DatabaseHelper
    {
        /// <summary>
        /// Fills the given object in place from the first row only and returns that same instance.
        /// Every public property must have a column of the same name: a missing column makes the
        /// row indexer throw, and the catch turns that into null. An empty table also yields null.
        /// </summary>
        public static object ConvertDataRowToObject(object Object, DataTable DataTable)
        {
            try
            {
                if (DataTable.Rows.Count > 0)
                {
                    DataRow dr = DataTable.AsEnumerable().FirstOrDefault();
                    if (dr != null)
                    {
                        System.Type type = Object.GetType();
                        PropertyInfo[] properties = type.GetProperties();
                        foreach (var item in properties)
                        {
                            // DBNull is assigned as null without conversion; any other value goes
                            // through ChangeType so that, for example, a decimal column can fill
                            // an int property.
                            if (dr[item.Name.ToString()] is DBNull)
                                item.SetValue(Object, ((dr[item.Name.ToString()] is DBNull) ? (null) : (dr[item.Name.ToString()])), null);
                            else item.SetValue(Object, ChangeType(((dr[item.Name.ToString()] is DBNull) ? (null) : (dr[item.Name.ToString()])), item.PropertyType), null);
                        }

                        return Object;

                    }
                    else return null;
                }
                else
                    return null;
            }
            catch (Exception ex)
            {
                return null;
            }
        }
        /// <summary>
        /// The passed object only supplies its runtime type. Returns null for an empty table or on
        /// an outer exception, otherwise one object per row in row order.
        /// </summary>
        public static List<object> ConvertDataRowToListObject(object Object, DataTable DataTable)
        {
            List<object> result = new List<object>();
            try
            {
                if (DataTable.Rows.Count > 0)
                {
                    System.Type type = Object.GetType();

                    foreach (DataRow dr in DataTable.Rows)
                    {
                        if (dr != null)
                        {
                            // Needs a public parameterless constructor; without one this throws,
                            // and the outer catch returns null for the whole result.
                            Object newinstance = Activator.CreateInstance(type);
                            PropertyInfo[] properties = type.GetProperties();
                            foreach (var item in properties)
                            {
                                // Unlike ConvertDataRowToObject, properties without a matching
                                // column are skipped and keep their default value.
                                if (dr.Table.Columns.Contains(item.Name))
                                {
                                    // A failed conversion or assignment is swallowed for this
                                    // property alone, so the row is still added with that property
                                    // left at its default.
                                    try
                                    {
                                        if (dr[item.Name.ToString()] is DBNull)
                                            item.SetValue(newinstance, ((dr[item.Name.ToString()] is DBNull) ? (null) : (dr[item.Name.ToString()])), null);
                                        else item.SetValue(newinstance, ChangeType(((dr[item.Name.ToString()] is DBNull) ? (null) : (dr[item.Name.ToString()])), item.PropertyType), null);
                                    }
                                    catch (Exception ex)
                                    {


                                    }

                                }


                            }

                            result.Add(newinstance);

                        }
                        else return null;


                    }


                }
                else
                    return null;
            }
            catch (Exception ex)
            {
                return null;
            }
            return result;
        }
        /// <summary>
        /// Converts a non-DBNull value to a property type, unwrapping Nullable&lt;T&gt; first.
        /// Example: value 5m with conversionType int? becomes Convert.ChangeType(5m, typeof(int)),
        /// which is 5, and it is then assigned to the int? property.
        /// </summary>
        public static object ChangeType(object value, Type conversionType)
        {
            if (conversionType == null)
            {
                throw new ArgumentNullException("conversionType");
            }

            // Nullable types don't implement IConvertible so a special case is required to get the underlying type
            if (conversionType.IsGenericType && conversionType.GetGenericTypeDefinition().Equals(typeof(Nullable<>)))
            {
                // A null value for a Nullable<T> target is returned as is, because
                // Convert.ChangeType cannot target the Nullable type itself.
                if (value == null)
                {
                    return null;
                }

                System.ComponentModel.NullableConverter nullableConverter = new System.ComponentModel.NullableConverter(conversionType);
                conversionType = nullableConverter.UnderlyingType;
            }

            return Convert.ChangeType(value, conversionType);
        }
        /// <summary>
        /// Runs the query in the StringBuilder. Returns an empty list when no rows come back, null
        /// when anything throws, and otherwise the mapped objects, so callers can tell "no rows"
        /// from "failure".
        /// </summary>
        public static List<object> executeQueryAndGetObject(CConnectionOracle conn, StringBuilder sb, List<Dictionary<string, Object>> param, object objectDefinition)
        {
            try
            {
                string sqlStr = sb.ToString();


                clsParameters dbParam = new clsParameters();
                foreach (Dictionary<string, Object> item in param)
                {
                    foreach (KeyValuePair<string, Object> entry in item)
                    {
                        // Each key gets a ":" prefix to form the Oracle bind name, so key "ID"
                        // binds to ":ID" in the SQL text. Entries from all dictionaries go into
                        // one flat parameter set.
                        dbParam.Add(":" + entry.Key, entry.Value);
                    }
                }
                CRecordSetOracle rs = (CRecordSetOracle)conn.ExecuteQuery(sqlStr, dbParam);
                // The early return gives an empty list rather than null, because
                // ConvertDataRowToListObject would return null for an empty table.
                if (rs.RecordCount == 0)
                {
                    rs.Close();
                    return new List<Object>();
                }


                Object returnObject = objectDefinition;
                System.Type type = objectDefinition.GetType();

                List<Object> risp = DatabaseHelper.ConvertDataRowToListObject(returnObject, rs);

                rs.Close();
                return risp;
            }
            catch (Exception ex)
            {
                return null;
            }

        }

        /// <summary>
        /// Same as the StringBuilder overload, but takes the SQL text directly.
        /// </summary>
        public static List<Object> executeQueryAndGetObject(CConnectionOracle conn, string sqlStr, List<Dictionary<string, Object>> param, object objectDefinition)
        {
            try
            {

                clsParameters dbParam = new clsParameters();
                foreach (Dictionary<string, Object> item in param)
                {
                    foreach (KeyValuePair<string, Object> entry in item)
                    {
                        dbParam.Add(":" + entry.Key, entry.Value);
                    }
                }
                CRecordSetOracle rs = (CRecordSetOracle)conn.ExecuteQuery(sqlStr, dbParam);
                if (rs.RecordCount == 0)
                {
                    rs.Close();
                    return new List<Object>();
                }

                Object returnObject = objectDefinition;
                System.Type type = objectDefinition.GetType();
                List<Object> risp = DatabaseHelper.ConvertDataRowToListObject(returnObject, rs);

                rs.Close();
                return risp;
            }
            catch (Exception ex)
            {
                return null;
            }

        }

        /// <summary>
        /// Maps a C# null to DBNull.Value, as a parameter value. For null, obj.Equals(null) throws
        /// a NullReferenceException, and the catch returns DBNull.Value. A non-null value is
        /// returned unchanged.
        /// </summary>
        public static Object isNull(object obj)
        {
            try
            {
                if (!obj.Equals(null))
                    return obj;
            }
            catch (Exception e)
            {
                return DBNull.Value;
            }
            return DBNull.Value;
        }

        /// <summary>
        /// Reverse of isNull: DBNull becomes null, and any other value, null included, is returned
        /// unchanged.
        /// </summary>
        public static object isNullRS(object obj)
        {
            try
            {
                if (!DBNull.Value.Equals(obj))
                {
                    return obj;
                }
                return null;
            }
            catch (Exception e)
            {
                return null;
            }
        }
        public static string isNullString(object obj)
        {
            try
            {

                // A C# null is not DBNull, so it reaches obj.ToString(), throws, and still comes
                // back as null through the catch.
                if (!DBNull.Value.Equals(obj))
                {
                    return obj.ToString();
                }
                return null;
            }
            catch (Exception e)
            {
                return null;
            }
        }
        /// <summary>
        /// A value that cannot be read as a date, such as an unparseable string, makes Convert
        /// throw, and the method returns null. A C# null goes to Convert.ToDateTime, which returns
        /// DateTime.MinValue rather than null.
        /// </summary>
        public static DateTime? isNullDateTime(object obj)
        {
            try
            {

                if (!DBNull.Value.Equals(obj))
                {
                    return Convert.ToDateTime(obj);
                }
                return null;
            }
            catch (Exception e)
            {
                return null;
            }
        }
        /// <summary>
        /// Convert.ToInt32 rounds fractions to the nearest even value (2.5 gives 2, 3.5 gives 4).
        /// Out-of-range input such as 3000000000 throws OverflowException and yields null, and a C#
        /// null yields 0.
        /// </summary>
        public static Int32? isNullInt32(object obj)
        {
            try
            {

                if (!DBNull.Value.Equals(obj))
                {
                    return Convert.ToInt32(obj);
                }
                return null;
            }
            catch (Exception e)
            {
                return null;
            }
        }

        /// <summary>
        /// Same conversion as isNullInt32, but DBNull and every failure, including overflow, give
        /// 0, so a true zero cannot be told apart from a missing value.
        /// </summary>
        public static Int32 isNullToZeroInt32(object obj)
        {
            try
            {

                if (!DBNull.Value.Equals(obj))
                {
                    return Convert.ToInt32(obj);
                }
                return 0;
            }
            catch (Exception e)
            {
                return 0;
            }
        }

        /// <summary>
        /// Same pattern for 64-bit integers: DBNull or a failed conversion gives null.
        /// </summary>
        public static Int64? isNullInt64(object obj)
        {
            try
            {

                if (!DBNull.Value.Equals(obj))
                {
                    return Convert.ToInt64(obj);
                }
                return null;
            }
            catch (Exception e)
            {
                return null;
            }
        }
        /// <summary>
        /// DBNull or a failed conversion gives null; a C# null gives 0 through Convert.ToDecimal.
        /// </summary>
        public static Decimal? isNullDecimal(object obj)
        {
            try
            {

                if (!DBNull.Value.Equals(obj))
                {
                    return Convert.ToDecimal(obj);
                }
                return null;
            }
            catch (Exception e)
            {
                return null;
            }
        }

    }
}
