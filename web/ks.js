// Shared by the student pages.
function mark(boxId, text, answered) {
  var box = document.getElementById(boxId);
  box.className = answered ? 'grnBox' : 'redBox';
  box.innerHTML = text;
}
function showCzt(id) {
  window.open('showCzt.aspx?id=' + id, 'czt', 'width=520,height=320,scrollbars=yes,resizable=yes');
}
function downCzt(boxId, path) {
  myActObj.downFtpDir(path, stInfo);
}
function openCzt(boxId, path) {
  myActObj.openDir(stInfo + '/' + path);
  mark(boxId, '', true);
}
// Counts down in element id from the server's time now to the time end (both "MM-dd-yyyy HH:mm:ss"),
// then calls done.
function countdown(id, now, end, done) {
  var at = new Date().getTime() + (new Date(end.replace(/-/g, '/')) - new Date(now.replace(/-/g, '/')));
  (function tick() {
    var s = Math.round((at - new Date().getTime()) / 1000);
    if (s <= 0) { done(); return; }
    document.getElementById(id).innerHTML = Math.floor(s / 3600) + ' 时 ' + Math.floor(s / 60) % 60 + ' 分 ' + s % 60 + ' 秒';
    setTimeout(tick, 1000);
  })();
}
