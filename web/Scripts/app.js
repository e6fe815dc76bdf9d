// Shared script of the pages: posts a form's inputs to an API route and shows the rows and texts it answers,
// opens the Excel exports, and fills the layout's user name and menu.
var root = document.documentElement.getAttribute('data-root') || '/';

// The inputs of form f as the JSON body the routes read: "a.b" names nest, data-list inputs are
// comma-separated arrays (trimmed; the data-list inputs of one name make one array), data-json inputs are JSON,
// checkboxes are booleans (with a value: that value, or '' when unchecked), empty data-null inputs are null.
function body(f) {
    var o = {};
    Array.prototype.forEach.call(f.elements, function (e) {
        if (!e.name) return;
        var p = e.name.split('.'), t = o, k = p.pop();
        for (var i = 0; i < p.length; i++) t = t[p[i]] = t[p[i]] || {};
        var v = e.type == 'checkbox' ? e.checked : e.value;
        if (e.type == 'checkbox' && e.hasAttribute('value')) v = v ? e.value : '';
        if (e.hasAttribute('data-list')) v = (t[k] || []).concat(v ? v.split(',').map(function (s) { return s.trim(); }) : []);
        if (e.hasAttribute('data-json')) v = v ? JSON.parse(v) : null;
        if (e.hasAttribute('data-null') && v === '') v = null;
        t[k] = v;
    });
    return o;
}

function post(route, data, m) {
    m = m || 'POST';
    route = route.replace(/\{(\w+)\}/g, function (x, n) { return encodeURIComponent(data[n]); });
    return fetch(root + route, {
        method: m, credentials: 'same-origin', headers: { 'Content-Type': 'application/json' },
        body: m == 'GET' || m == 'DELETE' ? undefined : JSON.stringify(data)
    }).then(function (r) { return r.text(); }).then(function (t) {
        try { return JSON.parse(t); } catch (e) { return { msg: t.replace(/<[^>]*>/g, ' ').trim().slice(0, 300) }; }
    });
}

// The first array in an answer (the answer itself, or one of its values).
function rows(a) {
    if (Array.isArray(a)) return a;
    if (a && typeof a == 'object')
        for (var k in a) { var r = rows(a[k]); if (r) return r; }
    return null;
}

function table(a) {
    // An answer holding several lists (e.g. day and night plans) shows each under its name.
    var ks = a && typeof a == 'object' && !Array.isArray(a) ? Object.keys(a).filter(function (k) { return Array.isArray(a[k]); }) : [];
    if (ks.length > 1) return ks.map(function (k) { return '<h4>' + esc(k) + '</h4>' + table(a[k]); }).join('');
    var r = rows(a), h = '';
    if (!r && a && a.Message) return '<p>' + esc(a.Message + ' ' + (a.ExceptionMessage || a.MessageDetail || '')) + '</p>';
    if (!r) return '<pre>' + esc(JSON.stringify(a, null, 1)) + '</pre>';
    if (!r.length) return '<p>0 行</p>';
    var cols = [];
    r.forEach(function (x) { if (x && typeof x == 'object') for (var k in x) if (cols.indexOf(k) < 0) cols.push(k); });
    if (!cols.length) return '<p>' + esc(r.join(', ')) + '</p>';
    h = '<table><tr><th>' + cols.map(esc).join('</th><th>') + '</th></tr>';
    r.forEach(function (x) {
        h += '<tr><td>' + cols.map(function (c) { var v = x[c]; return esc(v == null ? '' : typeof v == 'object' ? JSON.stringify(v) : v); }).join('</td><td>') + '</td></tr>';
    });
    return h + '</table><p>' + r.length + ' 行</p>';
}

// The texts beside the first array of an answer (e.g. each pallet's outcome, joined by |), one per line.
function texts(a) {
    if (!a || typeof a != 'object' || Array.isArray(a)) return '';
    var ks = Object.keys(a);
    if (ks.some(function (k) { return Array.isArray(a[k]); }))
        return ks.filter(function (k) { return a[k] && typeof a[k] == 'string'; }).map(function (k) { return '<p>' + esc(a[k]).split('|').join('<br>') + '</p>'; }).join('');
    for (var i = 0; i < ks.length; i++) { var t = texts(a[ks[i]]); if (t) return t; }
    return '';
}

function esc(s) { return String(s).replace(/[&<>]/g, function (c) { return { '&': '&amp;', '<': '&lt;', '>': '&gt;' }[c]; }); }

function form(e) { return e.form || e.closest('form'); }

// Button of a form: send the form's inputs to route (POST unless m says), show the answer after the form.
function q(e, route, m) {
    var f = form(e);
    var out = f.nextElementSibling;
    if (!out || out.className != 'out') { out = document.createElement('div'); out.className = 'out'; f.parentNode.insertBefore(out, f.nextSibling); }
    out.textContent = '…';
    post(route, body(f), m).then(function (a) { out.innerHTML = table(a) + texts(a); }, function (e) { out.textContent = e; });
    return false;
}

// Excel export by POST: the named inputs, in the order the action reads them, as its para list.
function xl(e, url, names) {
    var f = form(e);
    var g = document.createElement('form');
    g.method = 'post'; g.action = root + url; g.style.display = 'none';
    (names ? names.split(' ') : []).forEach(function (n) {
        var i = document.createElement('input');
        i.name = 'para'; i.value = (f.elements[n] && f.elements[n].value) || 'Null';
        g.appendChild(i);
    });
    document.body.appendChild(g); g.submit(); g.remove();
    return false;
}

// Excel export by GET: the named inputs as the route's path segments.
function xg(e, url, names) {
    var f = form(e);
    location.href = root + url + (names ? '/' : '') + (names ? names.split(' ') : []).map(function (n) {
        return encodeURIComponent((f.elements[n] && f.elements[n].value) || 'Null');
    }).join('/');
    return false;
}

// Login form: post the account to api/Account/Login; on success go where the filter sent the user from.
function login(e) {
    var f = form(e), out = document.getElementById('msg');
    post('api/Account/Login', body(f)).then(function (a) {
        if (a.msg == 'success') location.href = new URLSearchParams(location.search).get('Url') || root;
        else out.textContent = a.data || a.msg;
    });
    return false;
}

// Pages of the menu by the permission name Account/Permissions answers.
var pages = {};
function cookie(n) { var m = document.cookie.match('(?:^|; )' + n + '=([^;]*)'); return m && decodeURIComponent(m[1]); }

document.addEventListener('DOMContentLoaded', function () {
    var u = cookie('userid'), menu = document.getElementById('menu');
    if (!u || !menu) return;
    Array.prototype.forEach.call(menu.querySelectorAll('a'), function (a) { pages[a.textContent] = a; });
    post('api/Account/GetUserName', { userid: u }).then(function (a) { document.getElementById('user').textContent = a.data || ''; });
    post('api/Account/Permissions', { userid: u }).then(function (a) {
        var names = (rows(a) || []).map(function (p) { return p.PermissionName; });
        for (var n in pages) pages[n].parentNode.hidden = names.indexOf(n) < 0;
    });
});
