using Microsoft.SqlServer.TransactSql.ScriptDom;
var p = new TSql160Parser(true);
var f = p.Parse(new StringReader(args.Length > 0 ? File.ReadAllText(args[0]) : "SELECT T＿図書.登録番号, [個人貸出期間(生徒）], ラベル１段印刷 FROM Ｔ＿図書 WHERE x = #2024/05/01#"), out var errs);
foreach (var e in errs) Console.WriteLine($"ERR {e.Number} {e.Message} line {e.Line}");
if (f is TSqlScript s) foreach (var b in s.Batches) foreach (var st in b.Statements) Console.WriteLine(st.GetType().Name);
