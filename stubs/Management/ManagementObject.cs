// Stand-in for Windows Management Instrumentation (System.Management), which Mono lacks: WMI objects, classes, properties and errors.
using System.Collections;
using System.Collections.Generic;

namespace System.Management
{
    public class ManagementException : SystemException
    {
        internal ManagementException(string message) : base(message) { }
    }

    public class InvokeMethodOptions { }

    public class PropertyData
    {
        readonly IDictionary<string, object> bag;
        internal PropertyData(IDictionary<string, object> bag, string name) { this.bag = bag; Name = name; }
        public string Name { get; }
        public object Value { get => bag[Name]; set => bag[Name] = value; }
    }

    public class PropertyDataCollection : IEnumerable
    {
        readonly ManagementBaseObject owner;
        internal PropertyDataCollection(ManagementBaseObject owner) { this.owner = owner; }
        public int Count => owner.Bag.Count;
        public PropertyData this[string propertyName]
        {
            get
            {
                var bag = owner.Bag;
                foreach (var k in bag.Keys)
                    if (string.Equals(k, propertyName, StringComparison.OrdinalIgnoreCase)) return new PropertyData(bag, k);
                throw new ManagementException("Not found");
            }
        }
        public IEnumerator GetEnumerator()
        {
            var bag = owner.Bag;
            foreach (var k in new List<string>(bag.Keys)) yield return new PropertyData(bag, k);
        }
    }

    public class ManagementBaseObject : IDisposable
    {
        IDictionary<string, object> bag;
        internal ManagementBaseObject(IDictionary<string, object> props) { bag = props; }
        internal virtual IDictionary<string, object> Bag => bag;
        internal void Load(IDictionary<string, object> props) { bag = props; }
        public PropertyDataCollection Properties => new PropertyDataCollection(this);
        public object this[string propertyName]
        {
            get => Properties[propertyName].Value;
            set => Properties[propertyName].Value = value;
        }
        public void Dispose() { }
    }

    public class ManagementObject : ManagementBaseObject
    {
        public ManagementObject(string path) : this(new ManagementPath(path)) { }
        public ManagementObject(ManagementPath path) : base(null) { Path = path; }
        internal ManagementObject(string className, IDictionary<string, object> props) : base(props)
        {
            Path = new ManagementPath(className + "." + Wmi.KeyOf(className) + "='" + props[Wmi.KeyOf(className)] + "'");
        }

        public ManagementPath Path { get; }
        internal override IDictionary<string, object> Bag { get { if (base.Bag == null) Get(); return base.Bag; } }

        public virtual void Get()
        {
            if (Path.KeyName == null) throw new ManagementException("Invalid object path");
            Load(Wmi.Find(Path.NamespacePath, Path.ClassName, Path.KeyName, Path.KeyValue));
        }

        public ManagementBaseObject GetMethodParameters(string methodName)
        {
            return new ManagementBaseObject(Wmi.MethodParameters(Path.NamespacePath, Path.ClassName, methodName));
        }

        public object InvokeMethod(string methodName, object[] args)
        {
            // Unlike System.Management, which runs the WMI method and returns its result, this
            // stub runs no method. Both overloads only load the object and then always throw
            // ManagementException.
            Get();
            throw new ManagementException("Not found");
        }

        public ManagementBaseObject InvokeMethod(string methodName, ManagementBaseObject inParameters, InvokeMethodOptions options)
        {
            Get();
            throw new ManagementException("Not found");
        }
    }

    public class ManagementClass : ManagementObject
    {
        public ManagementClass(string path) : base(path) { }

        /// <summary>
        /// System.Management fills a class object's properties from the WMI class definition. This
        /// stub loads an empty set, so Properties has no entries and any indexer lookup throws
        /// ManagementException.
        /// </summary>
        public override void Get() { Wmi.Instances(Path.NamespacePath, Path.ClassName); Load(new Dictionary<string, object>()); }

        public ManagementObjectCollection GetInstances()
        {
            var list = new List<ManagementObject>();
            foreach (var props in Wmi.Instances(Path.NamespacePath, Path.ClassName)) list.Add(new ManagementObject(Path.ClassName, props));
            return new ManagementObjectCollection(list);
        }
    }
}
