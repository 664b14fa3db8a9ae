// Stand-in for CSLA .NET: Csla.Validation.ValidationRules, written from this code's calls.
using System;
using System.Collections.Generic;

namespace Csla.Validation
{
    /// <summary>The validation rules of one business object and the ones now broken.</summary>
    [Serializable]
    public class ValidationRules
    {
        [Serializable]
        private sealed class Rule
        {
            public RuleHandler Handler;
            public RuleArgs Args;
            public string Name;
        }

        private object _target;
        private readonly List<Rule> _rules = new List<Rule>();
        private readonly BrokenRulesCollection _broken = new BrokenRulesCollection();

        internal ValidationRules(object target)
        {
            _target = target;
        }

        /// <summary>Adds a rule for the property.</summary>
        public void AddRule(RuleHandler handler, string propertyName)
        {
            AddRule(handler, new RuleArgs(propertyName));
        }

        /// <summary>Adds a rule with its arguments (the property is args.PropertyName).</summary>
        public void AddRule(RuleHandler handler, RuleArgs args)
        {
            if (handler == null) throw new ArgumentNullException(nameof(handler));
            if (args == null) throw new ArgumentNullException(nameof(args));
            string name = "rule://" + handler.Method.Name + "/" + args.PropertyName;
            _rules.Add(new Rule { Handler = handler, Args = args, Name = name });
        }

        /// <summary>Checks every rule.</summary>
        public void CheckRules()
        {
            foreach (var rule in _rules) Check(rule);
        }

        /// <summary>Checks the rules of one property.</summary>
        public void CheckRules(string propertyName)
        {
            foreach (var rule in _rules)
                if (string.Equals(rule.Args.PropertyName, propertyName, StringComparison.OrdinalIgnoreCase)) Check(rule);
        }

        private void Check(Rule rule)
        {
            rule.Args.Description = null;
            bool ok = rule.Handler(_target, rule.Args);
            _broken.RemoveRule(rule.Name);
            if (!ok)
                _broken.Add(new BrokenRule(rule.Name, rule.Args.PropertyName,
                    string.IsNullOrEmpty(rule.Args.Description) ? rule.Args.PropertyName + " is not valid" : rule.Args.Description));
        }

        /// <summary>True when no rule is broken.</summary>
        public bool IsValid => _broken.Count == 0;

        /// <summary>The rules now broken.</summary>
        public BrokenRulesCollection GetBrokenRules()
        {
            return _broken;
        }
    }
}
