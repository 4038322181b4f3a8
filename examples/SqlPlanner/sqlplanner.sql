-- The example's source database: customers and their orders.
CREATE TABLE IF NOT EXISTS customers (
  id INT NOT NULL PRIMARY KEY,
  name VARCHAR(50) NOT NULL,
  city VARCHAR(50) NOT NULL,
  joined DATETIME NOT NULL
);

CREATE TABLE IF NOT EXISTS orders (
  id INT NOT NULL PRIMARY KEY,
  customer_id INT NOT NULL,
  amount DECIMAL(10,2) NOT NULL,
  order_date DATETIME NOT NULL
);

INSERT IGNORE INTO customers (id, name, city, joined) VALUES
  (1, 'Alice', 'Paris', '2019-03-14 00:00:00'),
  (2, 'Bob', 'Rome', '2020-07-01 00:00:00'),
  (3, 'Carol', 'Paris', '2021-11-23 00:00:00'),
  (4, 'Dave', 'Berlin', '2018-05-09 00:00:00');

INSERT IGNORE INTO orders (id, customer_id, amount, order_date) VALUES
  (1, 1, 120.00, '2023-01-05 00:00:00'),
  (2, 1, 80.00, '2023-02-11 00:00:00'),
  (3, 2, 45.50, '2023-02-20 00:00:00'),
  (4, 3, 300.00, '2024-03-02 00:00:00'),
  (5, 3, 20.00, '2024-04-18 00:00:00'),
  (6, 4, 60.00, '2024-05-30 00:00:00'),
  (7, 2, 15.00, '2024-06-07 00:00:00');
