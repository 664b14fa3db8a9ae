/*
 * Builds LINQ predicate expression trees over the properties of T. The generic builder collects
 * one boolean term per For, FieldEquals or FieldContains call into a list, each term written
 * against one shared parameter. ToExpression folds those terms with a single join mode into a
 * lambda and empties the list. The static PredicateBuilder combines lambdas that are already built
 * with And and Or, by invoking the second lambda on the first one's parameter. Both classes can
 * start such a chain from a constant True or False predicate.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Linq.Expressions;
using System.Reflection;

namespace WellaBex
{
    public class PredicateBuilder<T>
    {
        /// <summary>
        /// Pending terms in the order they were added, each built on pe so that the lambda from
        /// ToExpression binds all of them; ToExpression removes them as it folds, and Clear drops
        /// them.
        /// </summary>
        readonly List<Expression> allExpressions = new List<Expression>();

        #region Case Operators

        /// <summary>
        /// Static per closed type T, so every builder for the same T shares this one parameter; the
        /// terms from GetExpression and the lambda from ToExpression must use this same instance
        /// for the tree to bind.
        /// </summary>
        private static readonly ParameterExpression pe =
            Expression.Parameter(typeof (T), "p");

        /// <summary>
        /// Resolves the single-string overload, so the Contains, StartsWith and EndsWith operators
        /// can call it on a string-typed property.
        /// </summary>
        private static readonly MethodInfo containsMethod =
            typeof (string).GetMethod("Contains", new[] {typeof (string)});

        private static readonly MethodInfo startsWithMethod =
            typeof (string).GetMethod("StartsWith", new[] {typeof (string)});

        private static readonly MethodInfo endsWithMethod =
            typeof (string).GetMethod("EndsWith", new[] {typeof (string)});

        #endregion

        #region Static Expressions

        /// <summary>
        /// Returns a predicate that accepts every element; it uses its own parameter rather than pe
        /// and is not added to the pending terms.
        /// </summary>
        public Expression<Func<T, bool>> True()
        {
            var f = Expression.Parameter(typeof (T), "f");
            return Expression.Lambda<Func<T, bool>>
                (Expression.Constant(true, typeof (Boolean)), f);
        }

        /// <summary>
        /// Counterpart of True that rejects every element, likewise not added to the pending terms.
        /// </summary>
        public Expression<Func<T, bool>> False()
        {
            var f = Expression.Parameter(typeof (T), "f");
            return Expression.Lambda<Func<T, bool>>
                (Expression.Constant(false, typeof (Boolean)), f);
        }

        #endregion

        #region Expression Generation

        /// <summary>
        /// Convenience overload that always builds the term on the shared parameter pe.
        /// </summary>
        private static Expression GetExpression(string propertyName, object filterValue, PredicateOperator filterOperator)
        {
            return GetExpression(pe, propertyName, filterValue, filterOperator);
        }

        /// <summary>
        /// Builds one term comparing param.propertyName with filterValue. Expression.Property
        /// throws when T has no such property. The factory calls throw when the constant's runtime
        /// type does not fit the property type, so an int property needs an int value, not a long.
        /// </summary>
        private static Expression GetExpression(ParameterExpression param, string propertyName, object filterValue,
                                                PredicateOperator filterOperator)
        {
            MemberExpression member = Expression.Property(param, propertyName);

            bool isNullable = member.Type.IsGenericType
                              && member.Type.GetGenericTypeDefinition() == typeof (Nullable<>);

            Expression hasValueExp;
            Expression propertyExp;

            // A Nullable property is unwrapped: for an int? Age with GreaterThan 30, the term
            // becomes p.Age.HasValue == true && p.Age.Value > 30, so a row with no value fails the
            // test.
            if (isNullable)
            {
                hasValueExp = Expression.Equal(Expression.Property(member, "HasValue"), Expression.Constant(true));
                propertyExp = Expression.Property(member, "Value");
            }
            else
            {
                hasValueExp = null;
                propertyExp = member;
            }

            // The constant takes filterValue's runtime type, and a null value gives an
            // object-typed constant.
            ConstantExpression constant = Expression.Constant(filterValue);
            Expression singleExp;
            switch (filterOperator)
            {
                case PredicateOperator.Equals:
                    singleExp = Expression.Equal(propertyExp, constant);
                    break;
                // The string operators need a string property; the call factory rejects any other
                // property type.
                case PredicateOperator.Contains:
                    singleExp = Expression.Call(propertyExp, containsMethod, constant);
                    break;
                case PredicateOperator.GreaterThan:
                    singleExp = Expression.GreaterThan(propertyExp, constant);
                    break;
                case PredicateOperator.GreaterThanOrEqual:
                    singleExp = Expression.GreaterThanOrEqual(propertyExp, constant);
                    break;
                case PredicateOperator.LessThan:
                    singleExp = Expression.LessThan(propertyExp, constant);
                    break;
                case PredicateOperator.LessThanOrEqualTo:
                    singleExp = Expression.LessThanOrEqual(propertyExp, constant);
                    break;
                case PredicateOperator.StartsWith:
                    singleExp = Expression.Call(propertyExp, startsWithMethod, constant);
                    break;
                case PredicateOperator.EndsWith:
                    singleExp = Expression.Call(propertyExp, endsWithMethod, constant);
                    break;
                default:
                    throw new ArgumentException("Expression not supported:" + filterOperator, "filterOperator");
            }

            if (singleExp != null)
            {
                // The HasValue guard comes first under AndAlso, so Value is read only when a value
                // is present.
                return hasValueExp != null
                           ? Expression.AndAlso(hasValueExp, singleExp)
                           : singleExp;
            }
            return hasValueExp;
        }

        /// <summary>
        /// Widens expression with the three ways match can appear as a whole separated item. With
        /// match "ab" and separator "," it adds Contains ",ab,", StartsWith "ab," and EndsWith
        /// ",ab", giving (expression || contains) || (starts || ends).
        /// </summary>
        private static Expression JoinElse(Expression expression, string propertyName,
            string match, string partialSeparator)
        {
            var contain = GetExpression(propertyName, partialSeparator + match + partialSeparator,
                                        PredicateOperator.Contains);
            var start = GetExpression(propertyName, match + partialSeparator,
                         PredicateOperator.StartsWith);
            var end = GetExpression(propertyName, partialSeparator + match,
                               PredicateOperator.EndsWith);
            return Expression.OrElse(Expression.OrElse(expression, contain), Expression.OrElse(start, end));
        }

        /// <summary>
        /// Adds one term that is true when the property equals match or holds it as a whole item of
        /// a separated list. Null and empty separators are skipped, and if none remain it falls
        /// back to a plain Contains term.
        /// </summary>
        public void FieldContains(string propertyName, string match, bool characterSeparators, params string[] partialSeparators)
        {
            Expression expression = null;
            if (partialSeparators != null)
            {
                foreach (string partialSeparator in partialSeparators)
                {
                    if (!String.IsNullOrEmpty(partialSeparator))
                    {

                        if (expression == null)
                        {
                            // The exact-match test seeds the chain once, just before the first
                            // usable separator.
                            expression = GetExpression(propertyName, match, PredicateOperator.Equals);
                        }
                        expression = JoinElse(expression, propertyName, match, partialSeparator);

                        // With characterSeparators, a separator such as ", " is also tried as each
                        // of its distinct characters "," and " ", and each adds another JoinElse
                        // round.
                        if (characterSeparators && partialSeparator.Length > 1)
                        {
                            foreach (char c in partialSeparator.ToCharArray().Distinct())
                            {
                                expression = JoinElse(expression, propertyName, match, new string(c, 1));
                            }
                        }
                    }
                }
            }

            if (expression == null)
            {
                FieldContainsInner(propertyName, match);
            }
            else
            {
                allExpressions.Add(expression);
            }

        }

        /// <summary>
        /// Combines two terms with short-circuit AND or OR; any other mode throws.
        /// </summary>
        private static Expression Join(PredicateJoinMode joinMode, Expression e1, Expression e2)
        {
            switch (joinMode)
            {
                case PredicateJoinMode.And:
                    return Expression.AndAlso(e1, e2);
                case PredicateJoinMode.Or:
                    return Expression.OrElse(e1, e2);
                default:
                    throw new ArgumentException("not supported:" + joinMode, "joinMode");
            }
        }

        #endregion

        /// <summary>
        /// Folds the pending terms pairwise, then into the running result, all with joinMode. For
        /// five terms e0 to e4 under And it builds ((e0 &amp;&amp; e1) &amp;&amp; (e2 &amp;&amp;
        /// e3)) &amp;&amp; e4. The list is emptied, so a later call returns null until terms are
        /// added again, as does a call with no terms.
        /// </summary>
        public Expression<Func<T, bool>> ToExpression(PredicateJoinMode joinMode)
        {
            Expression whereEx = null;

            while (allExpressions.Count > 0)
            {
                Expression indivEx;

                if (allExpressions.Count >= 2)
                {
                    indivEx = Join(joinMode, allExpressions[0],
                                   allExpressions[1]);
                    allExpressions.RemoveRange(0, 2);
                }
                else
                {
                    indivEx = allExpressions[0];
                    allExpressions.RemoveAt(0);
                }

                if (whereEx == null)
                {
                    whereEx = indivEx;
                }
                else
                {
                    whereEx = Join(joinMode, whereEx, indivEx);
                }
            }
            if (whereEx == null)
            {
                return null;
            }

            // The body is bound to pe, the parameter every stored term was built on.
            return Expression.Lambda<Func<T, bool>>(whereEx, pe);
        }

        public void FieldEquals(string propertyName, object parameterValue)
        {
            For(propertyName, PredicateOperator.Equals, parameterValue);
        }

        /// <summary>
        /// Adds a single comparison term; errors from GetExpression surface here, before anything
        /// is stored.
        /// </summary>
        public void For(string propertyName, PredicateOperator filterOperator, object parameterValue)
        {
            Expression expression = GetExpression(propertyName, parameterValue, filterOperator);
            allExpressions.Add(expression);
        }

        /// <summary>
        /// Adds the given component as an expression. Must be a type comparable within a LINQ expression
        /// </summary>
        private void FieldContainsInner(string propertyName, string match)
        {
            For(propertyName, PredicateOperator.Contains, match);
        }

        public void FieldContains(string propertyName, string match)
        {
            FieldContainsInner(propertyName, match);
        }

        /// <summary>
        /// True while there are terms that ToExpression has not yet consumed.
        /// </summary>
        public bool HasValue
        {
            get { return allExpressions.Count > 0; }
        }

        /// <summary>
        /// Clears all components from the builder
        /// </summary>
        public void Clear()
        {
            allExpressions.Clear();
        }

    }

    /// <summary>
    /// Static helpers that work on whole lambdas rather than on a builder's pending terms.
    /// </summary>
    public static class PredicateBuilder
    {
        public static Expression<Func<T, Boolean>> True<T>()
        {
            var f = Expression.Parameter(typeof (T), "f");
            return Expression.Lambda<Func<T, bool>>
                (Expression.Constant(true, typeof (Boolean)), f);
        }

        public static Expression<Func<T, Boolean>> False<T>()
        {
            var f = Expression.Parameter(typeof (T), "f");
            return Expression.Lambda<Func<T, bool>>
                (Expression.Constant(false, typeof (Boolean)), f);
        }

        /// <summary>
        /// Returns expression1 || expression2 as one lambda over expression1's parameters.
        /// expression2 is applied through an Invoke node on those parameters, so its own parameter
        /// need not be the same instance.
        /// </summary>
        public static Expression<Func<T, bool>> Or<T>
            (this Expression<Func<T, bool>> expression1,
             Expression<Func<T, bool>> expression2)
        {
            if (expression1 == null)
            {
                throw new ArgumentNullException("expression1");
            }

            var invokedExpr = Expression.Invoke(expression2, expression1.Parameters.Cast<Expression>());
            return Expression.Lambda<Func<T, bool>>(Expression.OrElse(expression1.Body, invokedExpr),
                                                    expression1.Parameters);
        }

        // VB callers name the element type, as in query.And(Of AccountsView)(Function(x) ...): with the receiver
        // taken as a LambdaExpression, T is not fixed by it and may be given. The receiver must be a predicate on T.
        public static Expression<Func<T, bool>> Or<T>(this LambdaExpression expression1, Expression<Func<T, bool>> expression2)
        {
            return Or((Expression<Func<T, bool>>)expression1, expression2);
        }

        /// <summary>
        /// LambdaExpression-receiver form of And, which casts to the typed overload in the same way
        /// as the Or form above.
        /// </summary>
        public static Expression<Func<T, bool>> And<T>(this LambdaExpression expression1, Expression<Func<T, bool>> expression2)
        {
            return And((Expression<Func<T, bool>>)expression1, expression2);
        }

        /// <summary>
        /// Same as Or but joined with AndAlso, so expression2 is evaluated only when expression1 is
        /// true.
        /// </summary>
        public static Expression<Func<T, bool>> And<T>
            (this Expression<Func<T, bool>> expression1,
             Expression<Func<T, bool>> expression2)
        {
            if (expression1 == null)
            {
                throw new ArgumentNullException("expression1");
            }

            var invokedExpr = Expression.Invoke(expression2, expression1.Parameters.Cast<Expression>());
            return Expression.Lambda<Func<T, bool>>(Expression.AndAlso(expression1.Body, invokedExpr),
                                                    expression1.Parameters);
        }

    }
}
