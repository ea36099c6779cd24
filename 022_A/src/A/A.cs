/*
 * Declares a long run of internal sealed classes, each holding a static field typed as the class
 * itself, plus two void delegate types shaped like .NET event handlers. Nothing in the file
 * creates an instance or writes a field, so every slot starts as null and holds only what other
 * code in the assembly stores there later. The classes share no state: each field is its own
 * storage location, and Holder206 alone carries a second one. Fields differ only between internal
 * and protected internal access, and on a sealed class both reach the same callers.
 */
using System.Resources;

using A;

namespace A {
  /// <summary>
  /// No constructor is declared, so the compiler supplies a parameterless one and any code in the
  /// assembly can write new Holder001(). The class has no instance fields, so such an object
  /// carries nothing but its identity, and nothing limits how many are made.
  /// </summary>
  internal sealed class Holder001 {
    /// <summary>
    /// One storage location shared by the whole application domain, not one per object. It has no
    /// initializer and is not readonly, so any code in the assembly may overwrite it at any time,
    /// and readers must be ready to find null.
    /// </summary>
    internal static Holder001 Instance;
  }
  internal sealed class Holder002 {
    /// <summary>
    /// The class is sealed, so no derived class can exist and the protected half of protected
    /// internal grants nothing extra. This field is reachable by exactly the callers that could
    /// reach an internal one, so switching between the two modifiers here affects no caller.
    /// </summary>
    protected internal static Holder002 Instance;
  }
  internal sealed class Holder003 {
    /// <summary>
    /// Whatever object is stored here stays reachable, and so is not collected by the garbage
    /// collector, until the field is set to null or another reference replaces it.
    /// </summary>
    internal static Holder003 Instance;
  }
  internal sealed class Holder004 {
    /// <summary>
    /// The field is neither volatile nor guarded by a lock. .NET writes a reference atomically, so
    /// a reader on another thread sees either the old or the new object, never a torn value.
    /// Without a memory barrier, though, that reader may go on seeing the old one.
    /// </summary>
    protected internal static Holder004 Instance;
  }
  internal sealed class Holder005 {
    /// <summary>
    /// C# allows access only through the type name, as Holder005.Instance. Reaching it through an
    /// instance expression is a compile error.
    /// </summary>
    protected internal static Holder005 Instance;
  }
  internal sealed class Holder006 {
    internal static Holder006 Instance;
  }
  internal sealed class Holder007 {
    protected internal static Holder007 Instance;
  }
  internal sealed class Holder008 {
    protected internal static Holder008 Instance;
  }
  /// <summary>
  /// Holder009.Instance and Holder008.Instance are separate locations, so storing into one changes
  /// no other class's field. Because each field is typed as its own class, assigning an object of
  /// another holder class here fails to compile.
  /// </summary>
  internal sealed class Holder009 {
    internal static Holder009 Instance;
  }
  internal sealed class Holder010 {
    protected internal static Holder010 Instance;
  }
  internal sealed class Holder011 {
    protected internal static Holder011 Instance;
  }
  internal sealed class Holder012 {
    /// <summary>
    /// The class overrides no Object members, so equality is reference equality. Two objects from
    /// new Holder012() compare unequal with both == and Equals, and only the same reference
    /// compares equal to itself.
    /// </summary>
    internal static Holder012 Instance;
  }
  internal sealed class Holder013 {
    internal static Holder013 Instance;
  }
  internal sealed class Holder014 {
    protected internal static Holder014 Instance;
  }
  internal sealed class Holder015 {
    /// <summary>
    /// With no ToString override, an instance prints its full type name: new Holder015().ToString()
    /// returns A.Holder015, which is what logs or debugger views show for the stored object.
    /// </summary>
    internal static Holder015 Instance;
  }
  internal sealed class Holder016 {
    /// <summary>
    /// Reflection treats internal and protected internal fields alike as non-public. So
    /// typeof(Holder016).GetField("Instance", BindingFlags.Static | BindingFlags.NonPublic) finds
    /// this field, while the same call with BindingFlags.Static | BindingFlags.Public returns null.
    /// </summary>
    internal static Holder016 Instance;
  }
  internal sealed class Holder017 {
    protected internal static Holder017 Instance;
  }
  internal sealed class Holder018 {
    protected internal static Holder018 Instance;
  }
  internal sealed class Holder019 {
    protected internal static Holder019 Instance;
  }
  internal sealed class Holder020 {
    protected internal static Holder020 Instance;
  }
  internal sealed class Holder021 {
    protected internal static Holder021 Instance;
  }
  internal sealed class Holder022 {
    protected internal static Holder022 Instance;
  }
  internal sealed class Holder023 {
    protected internal static Holder023 Instance;
  }
  internal sealed class Holder024 {
    protected internal static Holder024 Instance;
  }
  internal sealed class Holder025 {
    protected internal static Holder025 Instance;
  }
  internal sealed class Holder026 {
    protected internal static Holder026 Instance;
  }
  internal sealed class Holder027 {
    protected internal static Holder027 Instance;
  }
  internal sealed class Holder028 {
    protected internal static Holder028 Instance;
  }
  internal sealed class Holder029 {
    protected internal static Holder029 Instance;
  }
  internal sealed class Holder030 {
    protected internal static Holder030 Instance;
  }
  internal sealed class Holder031 {
    internal static Holder031 Instance;
  }
  internal sealed class Holder032 {
    protected internal static Holder032 Instance;
  }
  internal sealed class Holder033 {
    protected internal static Holder033 Instance;
  }
  internal sealed class Holder034 {
    protected internal static Holder034 Instance;
  }
  internal sealed class Holder035 {
    protected internal static Holder035 Instance;
  }
  internal sealed class Holder036 {
    protected internal static Holder036 Instance;
  }
  internal sealed class Holder037 {
    internal static Holder037 Instance;
  }
  internal sealed class Holder038 {
    protected internal static Holder038 Instance;
  }
  internal sealed class Holder039 {
    protected internal static Holder039 Instance;
  }
  internal sealed class Holder040 {
    internal static Holder040 Instance;
  }
  internal sealed class Holder041 {
    protected internal static Holder041 Instance;
  }
  internal sealed class Holder042 {
    internal static Holder042 Instance;
  }
  internal sealed class Holder043 {
    internal static Holder043 Instance;
  }
  /// <summary>
  /// Any method that takes an object and a WC and returns nothing can be bound to this type.
  /// Combining handlers with + or += builds an invocation list that runs in the order the handlers
  /// were added, and an exception from one handler stops the ones after it. Since the return type
  /// is void, no handler result is lost. A variable of this type with no handler attached is null,
  /// and invoking it directly throws NullReferenceException, so ?.Invoke is needed to raise it
  /// safely when no handler is attached.
  /// </summary>
  internal delegate void PrimaryEventHandler(object sender, WC e);
  internal sealed class Holder044 {
    protected internal static Holder044 Instance;
  }
  internal sealed class Holder045 {
    internal static Holder045 Instance;
  }
  internal sealed class Holder046 {
    protected internal static Holder046 Instance;
  }
  internal sealed class Holder047 {
    internal static Holder047 Instance;
  }
  internal sealed class Holder048 {
    protected internal static Holder048 Instance;
  }
  internal sealed class Holder049 {
    protected internal static Holder049 Instance;
  }
  internal sealed class Holder050 {
    internal static Holder050 Instance;
  }
  internal sealed class Holder051 {
    protected internal static Holder051 Instance;
  }
  internal sealed class Holder052 {
    internal static Holder052 Instance;
  }
  internal sealed class Holder053 {
    protected internal static Holder053 Instance;
  }
  internal sealed class Holder054 {
    protected internal static Holder054 Instance;
  }
  internal sealed class Holder055 {
    internal static Holder055 Instance;
  }
  internal sealed class Holder056 {
    protected internal static Holder056 Instance;
  }
  internal sealed class Holder057 {
    protected internal static Holder057 Instance;
  }
  internal sealed class Holder058 {
    protected internal static Holder058 Instance;
  }
  internal sealed class Holder059 {
    protected internal static Holder059 Instance;
  }
  internal sealed class Holder060 {
    /// <summary>
    /// Holder060 is internal, so this field's type is internal too. C# forbids exposing that type
    /// through any public member of a public type, which keeps values of it inside the assembly.
    /// </summary>
    internal static Holder060 Instance;
  }
  internal sealed class Holder061 {
    internal static Holder061 Instance;
  }
  internal sealed class Holder062 {
    protected internal static Holder062 Instance;
  }
  internal sealed class Holder063 {
    internal static Holder063 Instance;
  }
  internal sealed class Holder064 {
    protected internal static Holder064 Instance;
  }
  internal sealed class Holder065 {
    protected internal static Holder065 Instance;
  }
  internal sealed class Holder066 {
    internal static Holder066 Instance;
  }
  internal sealed class Holder067 {
    protected internal static Holder067 Instance;
  }
  internal sealed class Holder068 {
    internal static Holder068 Instance;
  }
  internal sealed class Holder069 {
    internal static Holder069 Instance;
  }
  internal sealed class Holder070 {
    protected internal static Holder070 Instance;
  }
  internal sealed class Holder071 {
    internal static Holder071 Instance;
  }
  internal sealed class Holder072 {
    internal static Holder072 Instance;
  }
  internal sealed class Holder073 {
    protected internal static Holder073 Instance;
  }
  internal sealed class Holder074 {
    internal static Holder074 Instance;
  }
  internal sealed class Holder075 {
    internal static Holder075 Instance;
  }
  /// <summary>
  /// The field has no initializer and the class has no static constructor. First use of Holder076
  /// therefore creates nothing, and the slot gets an object only when some code assigns one.
  /// </summary>
  internal sealed class Holder076 {
    internal static Holder076 Instance;
  }
  internal sealed class Holder077 {
    protected internal static Holder077 Instance;
  }
  internal sealed class Holder078 {
    internal static Holder078 Instance;
  }
  internal sealed class Holder079 {
    internal static Holder079 Instance;
  }
  internal sealed class Holder080 {
    protected internal static Holder080 Instance;
  }
  internal sealed class Holder081 {
    internal static Holder081 Instance;
  }
  internal sealed class Holder082 {
    protected internal static Holder082 Instance;
  }
  internal sealed class Holder083 {
    protected internal static Holder083 Instance;
  }
  internal sealed class Holder084 {
    internal static Holder084 Instance;
  }
  internal sealed class Holder085 {
    protected internal static Holder085 Instance;
  }
  internal sealed class Holder086 {
    internal static Holder086 Instance;
  }
  internal sealed class Holder087 {
    internal static Holder087 Instance;
  }
  internal sealed class Holder088 {
    protected internal static Holder088 Instance;
  }
  internal sealed class Holder089 {
    internal static Holder089 Instance;
  }
  internal sealed class Holder090 {
    internal static Holder090 Instance;
  }
  internal sealed class Holder091 {
    internal static Holder091 Instance;
  }
  internal sealed class Holder092 {
    protected internal static Holder092 Instance;
  }
  internal sealed class Holder093 {
    internal static Holder093 Instance;
  }
  internal sealed class Holder094 {
    protected internal static Holder094 Instance;
  }
  internal sealed class Holder095 {
    protected internal static Holder095 Instance;
  }
  internal sealed class Holder096 {
    protected internal static Holder096 Instance;
  }
  internal sealed class Holder097 {
    protected internal static Holder097 Instance;
  }
  internal sealed class Holder098 {
    protected internal static Holder098 Instance;
  }
  internal sealed class Holder099 {
    protected internal static Holder099 Instance;
  }
  /// <summary>
  /// Two threads can each find this field null and then assign it, and both writes succeed, with
  /// the later one replacing the earlier. Keeping a single stored object therefore needs any
  /// check-then-set sequence on it to run under a lock or through Interlocked.CompareExchange.
  /// </summary>
  internal sealed class Holder100 {
    internal static Holder100 Instance;
  }
  internal sealed class Holder101 {
    protected internal static Holder101 Instance;
  }
  internal sealed class Holder102 {
    protected internal static Holder102 Instance;
  }
  internal sealed class Holder103 {
    protected internal static Holder103 Instance;
  }
  internal sealed class Holder104 {
    protected internal static Holder104 Instance;
  }
  internal sealed class Holder105 {
    protected internal static Holder105 Instance;
  }
  internal sealed class Holder106 {
    protected internal static Holder106 Instance;
  }
  internal sealed class Holder107 {
    internal static Holder107 Instance;
  }
  internal sealed class Holder108 {
    protected internal static Holder108 Instance;
  }
  internal sealed class Holder109 {
    protected internal static Holder109 Instance;
  }
  internal sealed class Holder110 {
    internal static Holder110 Instance;
  }
  internal sealed class Holder111 {
    protected internal static Holder111 Instance;
  }
  internal sealed class Holder112 {
    internal static Holder112 Instance;
  }
  internal sealed class Holder113 {
    protected internal static Holder113 Instance;
  }
  internal sealed class Holder114 {
    protected internal static Holder114 Instance;
  }
  internal sealed class Holder115 {
    internal static Holder115 Instance;
  }
  internal sealed class Holder116 {
    protected internal static Holder116 Instance;
  }
  internal sealed class Holder117 {
    protected internal static Holder117 Instance;
  }
  internal sealed class Holder118 {
    protected internal static Holder118 Instance;
  }
  internal sealed class Holder119 {
    protected internal static Holder119 Instance;
  }
  internal sealed class Holder120 {
    internal static Holder120 Instance;
  }
  internal sealed class Holder121 {
    internal static Holder121 Instance;
  }
  internal sealed class Holder122 {
    protected internal static Holder122 Instance;
  }
  internal sealed class Holder123 {
    protected internal static Holder123 Instance;
  }
  internal sealed class Holder124 {
    internal static Holder124 Instance;
  }
  internal sealed class Holder125 {
    protected internal static Holder125 Instance;
  }
  internal sealed class Holder126 {
    protected internal static Holder126 Instance;
  }
  internal sealed class Holder127 {
    protected internal static Holder127 Instance;
  }
  internal sealed class Holder128 {
    internal static Holder128 Instance;
  }
  internal sealed class Holder129 {
    protected internal static Holder129 Instance;
  }
  internal sealed class Holder130 {
    protected internal static Holder130 Instance;
  }
  internal sealed class Holder131 {
    protected internal static Holder131 Instance;
  }
  internal sealed class Holder132 {
    protected internal static Holder132 Instance;
  }
  internal sealed class Holder133 {
    protected internal static Holder133 Instance;
  }
  internal sealed class Holder134 {
    internal static Holder134 Instance;
  }
  internal sealed class Holder135 {
    protected internal static Holder135 Instance;
  }
  internal sealed class Holder136 {
    protected internal static Holder136 Instance;
  }
  internal sealed class Holder137 {
    protected internal static Holder137 Instance;
  }
  internal sealed class Holder138 {
    /// <summary>
    /// Setting the field back to null makes it look exactly as it did before any assignment. The
    /// field keeps no record of earlier values, so readers cannot tell a cleared slot from one
    /// never filled.
    /// </summary>
    internal static Holder138 Instance;
  }
  internal sealed class Holder139 {
    internal static Holder139 Instance;
  }
  internal sealed class Holder140 {
    internal static Holder140 Instance;
  }
  internal sealed class Holder141 {
    internal static Holder141 Instance;
  }
  internal sealed class Holder142 {
    internal static Holder142 Instance;
  }
  internal sealed class Holder143 {
    protected internal static Holder143 Instance;
  }
  internal sealed class Holder144 {
    internal static Holder144 Instance;
  }
  internal sealed class Holder145 {
    protected internal static Holder145 Instance;
  }
  internal sealed class Holder146 {
    internal static Holder146 Instance;
  }
  internal sealed class Holder147 {
    internal static Holder147 Instance;
  }
  internal sealed class Holder148 {
    internal static Holder148 Instance;
  }
  internal sealed class Holder149 {
    protected internal static Holder149 Instance;
  }
  internal sealed class Holder150 {
    internal static Holder150 Instance;
  }
  internal sealed class Holder151 {
    internal static Holder151 Instance;
  }
  internal sealed class Holder152 {
    internal static Holder152 Instance;
  }
  internal sealed class Holder153 {
    internal static Holder153 Instance;
  }
  internal sealed class Holder154 {
    internal static Holder154 Instance;
  }
  internal sealed class Holder155 {
    protected internal static Holder155 Instance;
  }
  internal sealed class Holder156 {
    internal static Holder156 Instance;
  }
  internal sealed class Holder157 {
    internal static Holder157 Instance;
  }
  internal sealed class Holder158 {
    protected internal static Holder158 Instance;
  }
  internal sealed class Holder159 {
    internal static Holder159 Instance;
  }
  internal sealed class Holder160 {
    internal static Holder160 Instance;
  }
  internal sealed class Holder161 {
    protected internal static Holder161 Instance;
  }
  internal sealed class Holder162 {
    internal static Holder162 Instance;
  }
  internal sealed class Holder163 {
    protected internal static Holder163 Instance;
  }
  internal sealed class Holder164 {
    protected internal static Holder164 Instance;
  }
  internal sealed class Holder165 {
    internal static Holder165 Instance;
  }
  internal sealed class Holder166 {
    protected internal static Holder166 Instance;
  }
  internal sealed class Holder167 {
    internal static Holder167 Instance;
  }
  internal sealed class Holder168 {
    protected internal static Holder168 Instance;
  }
  internal sealed class Holder169 {
    internal static Holder169 Instance;
  }
  internal sealed class Holder170 {
    protected internal static Holder170 Instance;
  }
  internal sealed class Holder171 {
    internal static Holder171 Instance;
  }
  internal sealed class Holder172 {
    internal static Holder172 Instance;
  }
  internal sealed class Holder173 {
    protected internal static Holder173 Instance;
  }
  internal sealed class Holder174 {
    protected internal static Holder174 Instance;
  }
  internal sealed class Holder175 {
    protected internal static Holder175 Instance;
  }
  internal sealed class Holder176 {
    protected internal static Holder176 Instance;
  }
  internal sealed class Holder177 {
    protected internal static Holder177 Instance;
  }
  internal sealed class Holder178 {
    /// <summary>
    /// Because this is a plain static field and not a property, it can be passed by ref. For
    /// example, Interlocked.Exchange(ref Holder178.Instance, value) stores value and returns the
    /// previous reference, which is null on the first swap.
    /// </summary>
    internal static Holder178 Instance;
  }
  internal sealed class Holder179 {
    protected internal static Holder179 Instance;
  }
  internal sealed class Holder180 {
    protected internal static Holder180 Instance;
  }
  internal sealed class Holder181 {
    protected internal static Holder181 Instance;
  }
  internal sealed class Holder182 {
    internal static Holder182 Instance;
  }
  internal sealed class Holder183 {
    protected internal static Holder183 Instance;
  }
  internal sealed class Holder184 {
    internal static Holder184 Instance;
  }
  internal sealed class Holder185 {
    protected internal static Holder185 Instance;
  }
  internal sealed class Holder186 {
    internal static Holder186 Instance;
  }
  internal sealed class Holder187 {
    protected internal static Holder187 Instance;
  }
  internal sealed class Holder188 {
    protected internal static Holder188 Instance;
  }
  internal sealed class Holder189 {
    protected internal static Holder189 Instance;
  }
  internal sealed class Holder190 {
    internal static Holder190 Instance;
  }
  internal sealed class Holder191 {
    protected internal static Holder191 Instance;
  }
  internal sealed class Holder192 {
    protected internal static Holder192 Instance;
  }
  internal sealed class Holder193 {
    protected internal static Holder193 Instance;
  }
  internal sealed class Holder194 {
    internal static Holder194 Instance;
  }
  internal sealed class Holder195 {
    internal static Holder195 Instance;
  }
  internal sealed class Holder196 {
    internal static Holder196 Instance;
  }
  internal sealed class Holder197 {
    protected internal static Holder197 Instance;
  }
  internal sealed class Holder198 {
    protected internal static Holder198 Instance;
  }
  internal sealed class Holder199 {
    internal static Holder199 Instance;
  }
  /// <summary>
  /// Delegate types are distinct even when their shapes match, so a PrimaryEventHandler value
  /// cannot be assigned to this type without wrapping it. Removing a handler with -= drops only the
  /// last matching entry in the invocation list, leaving any earlier duplicate of that handler in
  /// place.
  /// </summary>
  internal delegate void SecondaryEventHandler(object sender, YC e);
  internal sealed class Holder200 {
    protected internal static Holder200 Instance;
  }
  internal sealed class Holder201 {
    internal static Holder201 Instance;
  }
  internal sealed class Holder202 {
    internal static Holder202 Instance;
  }
  internal sealed class Holder203 {
    internal static Holder203 Instance;
  }
  internal sealed class Holder204 {
    protected internal static Holder204 Instance;
  }
  internal sealed class Holder205 {
    protected internal static Holder205 Instance;
  }
  internal sealed class Holder206 {
    /// <summary>
    /// Holder206 has two independent slots of the same type, and assigning Instance leaves
    /// SecondInstance untouched. The two can hold the same object, two different objects, or null,
    /// in any combination.
    /// </summary>
    internal static Holder206 Instance;
    protected internal static Holder206 SecondInstance;
  }
  internal sealed class Holder207 {
    protected internal static Holder207 Instance;
  }
  internal sealed class Holder208 {
    protected internal static Holder208 Instance;
  }
  internal sealed class Holder209 {
    protected internal static Holder209 Instance;
  }
  internal sealed class Holder210 {
    protected internal static Holder210 Instance;
  }
  internal sealed class Holder211 {
    protected internal static Holder211 Instance;
  }
  internal sealed class Holder212 {
    protected internal static Holder212 Instance;
  }
  internal sealed class Holder213 {
    protected internal static Holder213 Instance;
  }
  internal sealed class Holder214 {
    internal static Holder214 Instance;
  }
  internal sealed class Holder215 {
    protected internal static Holder215 Instance;
  }
  internal sealed class Holder216 {
    internal static Holder216 Instance;
  }
  internal sealed class Holder217 {
    internal static Holder217 Instance;
  }
  internal sealed class Holder218 {
    protected internal static Holder218 Instance;
  }
  internal sealed class Holder219 {
    internal static Holder219 Instance;
  }
  internal sealed class Holder220 {
    protected internal static Holder220 Instance;
  }
  internal sealed class Holder221 {
    protected internal static Holder221 Instance;
  }
  internal sealed class Holder222 {
    internal static Holder222 Instance;
  }
  internal sealed class Holder223 {
    protected internal static Holder223 Instance;
  }
  internal sealed class Holder224 {
    internal static Holder224 Instance;
  }
  internal sealed class Holder225 {
    internal static Holder225 Instance;
  }
  internal sealed class Holder226 {
    internal static Holder226 Instance;
  }
  internal sealed class Holder227 {
    /// <summary>
    /// Any class in this assembly reads it the same way, as Holder227.Instance. A using A
    /// directive, like the one at the top of the file, lets code in other namespaces drop the A.
    /// prefix.
    /// </summary>
    protected internal static Holder227 Instance;
  }
  internal sealed class Holder228 {
    internal static Holder228 Instance;
  }
  internal sealed class Holder229 {
    internal static Holder229 Instance;
  }
  internal sealed class Holder230 {
    protected internal static Holder230 Instance;
  }
  internal sealed class Holder231 {
    internal static Holder231 Instance;
  }
  internal sealed class Holder232 {
    protected internal static Holder232 Instance;
  }
  internal sealed class Holder233 {
    internal static Holder233 Instance;
  }
  internal sealed class Holder234 {
    internal static Holder234 Instance;
  }
  internal sealed class Holder235 {
    protected internal static Holder235 Instance;
  }
  internal sealed class Holder236 {
    protected internal static Holder236 Instance;
  }
  internal sealed class Holder237 {
    internal static Holder237 Instance;
  }
  internal sealed class Holder238 {
    protected internal static Holder238 Instance;
  }
  internal sealed class Holder239 {
    internal static Holder239 Instance;
  }
  internal sealed class Holder240 {
    internal static Holder240 Instance;
  }
  internal sealed class Holder241 {
    internal static Holder241 Instance;
  }
  internal sealed class Holder242 {
    internal static Holder242 Instance;
  }
  internal sealed class Holder243 {
    internal static Holder243 Instance;
  }
  internal sealed class Holder244 {
    protected internal static Holder244 Instance;
  }
  internal sealed class Holder245 {
    protected internal static Holder245 Instance;
  }
  internal sealed class Holder246 {
    internal static Holder246 Instance;
  }
  internal sealed class Holder247 {
    internal static Holder247 Instance;
  }
  internal sealed class Holder248 {
    protected internal static Holder248 Instance;
  }
  internal sealed class Holder249 {
    internal static Holder249 Instance;
  }
  internal sealed class Holder250 {
    protected internal static Holder250 Instance;
  }
  internal sealed class Holder251 {
    internal static Holder251 Instance;
  }
  internal sealed class Holder252 {
    protected internal static Holder252 Instance;
  }
  internal sealed class Holder253 {
    protected internal static Holder253 Instance;
  }
  internal sealed class Holder254 {
    protected internal static Holder254 Instance;
  }
  internal sealed class Holder255 {
    protected internal static Holder255 Instance;
  }
  internal sealed class Holder256 {
    protected internal static Holder256 Instance;
  }
  internal sealed class Holder257 {
    /// <summary>
    /// Typed as Holder257, the field accepts only a Holder257 object or null. Because the class is
    /// sealed, no subclass instance can be stored either, so a non-null read is exactly a
    /// Holder257.
    /// </summary>
    internal static Holder257 Instance;
  }
  internal sealed class Holder258 {
    protected internal static Holder258 Instance;
  }
  internal sealed class Holder259 {
    internal static Holder259 Instance;
  }
  internal sealed class Holder260 {
    protected internal static Holder260 Instance;
  }
  internal sealed class Holder261 {
    internal static Holder261 Instance;
  }
  internal sealed class Holder262 {
    internal static Holder262 Instance;
  }
  internal sealed class Holder263 {
    internal static Holder263 Instance;
  }
  internal sealed class Holder264 {
    protected internal static Holder264 Instance;
  }
  internal sealed class Holder265 {
    internal static Holder265 Instance;
  }
  internal sealed class Holder266 {
    internal static Holder266 Instance;
  }
  internal sealed class Holder267 {
    protected internal static Holder267 Instance;
  }
  internal sealed class Holder268 {
    internal static Holder268 Instance;
  }
  internal sealed class Holder269 {
    internal static Holder269 Instance;
  }
  internal sealed class Holder270 {
    protected internal static Holder270 Instance;
  }
  internal sealed class Holder271 {
    /// <summary>
    /// Code that reads Holder271.Instance before anything assigns it gets null, and calling any
    /// member on that result, even ToString(), throws NullReferenceException.
    /// </summary>
    internal static Holder271 Instance;
  }
}
